' Builds SQL text over the CONC_Concurso, CONC_Cargo, CONC_CLASSIFICACAO and CARGO tables, and
' records changed positions. Each of the four FENRETEC_eSfinge_MontaSQL routines takes no
' parameters, clears the shared global glbSQL and rebuilds it as one SELECT statement without
' running it. A caller therefore has to read or execute glbSQL right after calling a builder,
' because the next builder overwrites it. AddCargoAlterado works differently: it builds its own
' local INSERT statement and executes it immediately through supCreateRecordset.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Module modEsfinge

#Region "FENRETEC ESFINGE"

    ''' <summary>
    ''' Produces one row per CONC_Concurso row with its key, dates and a computed percentage. Every
    ''' fragment is padded with trailing spaces so the concatenated pieces stay separated by
    ''' whitespace.
    ''' </summary>
    Public Sub FENRETEC_eSfinge_MontaSQLConcurso()

        ' Clearing glbSQL first is required because every following line appends to it; without
        ' this step, text left by an earlier builder would end up in front of this query.
        glbSQL = ""
        glbSQL = glbSQL & "SELECT                                                                  "
        glbSQL = glbSQL & "        CONCURSO.cdNroAno,                                              "
        glbSQL = glbSQL & "        CONCURSO.cdTipoConcurso,                                        "
        glbSQL = glbSQL & "        CONCURSO.dtHomologacao,                                         "
        glbSQL = glbSQL & "        CONCURSO.dtValidade,                                            "
        glbSQL = glbSQL & "        CONCURSO.cdLeiDecreto,                                          "
        glbSQL = glbSQL & "        CONCURSO.dtProrrogacao,                                         "
        glbSQL = glbSQL & "                                                                        "
        ' The total number of vacancies is the sum of nrVagas over the CONC_Cargo rows that share
        ' cdTipoConcurso and cdNroAno, and ISNULL turns "no rows" into 0. The CASE returns 0 for
        ' that total, so the division below never divides by zero. Otherwise, NrVagasDeficientes
        ' is divided by the total, multiplied by 100 and rounded to two decimals. For example, a
        ' contest with no CONC_Cargo rows gets a SUM of NULL, which becomes 0, so
        ' PERCENTUALVAGASDEFICIENTES is 0.
        glbSQL = glbSQL & "        ROUND((                                                         "
        glbSQL = glbSQL & "            CASE WHEN                                                   "
        glbSQL = glbSQL & "            (SELECT ISNULL(SUM(nrVagas),0) FROM CONC_Cargo CARGO        "
        glbSQL = glbSQL & "                WHERE CARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso    "
        glbSQL = glbSQL & "                AND CARGO.cdNroAno = CONCURSO.cdNroAno                  "
        glbSQL = glbSQL & "            ) = 0                                                       "
        glbSQL = glbSQL & "            THEN 0                                                      "
        glbSQL = glbSQL & "            ELSE                                                        "
        glbSQL = glbSQL & "            (                                                           "
        ' The divisor repeats the guard's subquery, so both must keep identical filters. If they
        ' drifted apart, the guard could pass while the divisor is zero.
        glbSQL = glbSQL & "                ((CONCURSO.NrVagasDeficientes)                          "
        glbSQL = glbSQL & "                /                                                       "
        glbSQL = glbSQL & "                (SELECT ISNULL(SUM(nrVagas),0) FROM CONC_Cargo CARGO    "
        glbSQL = glbSQL & "                WHERE CARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso    "
        glbSQL = glbSQL & "                AND CARGO.cdNroAno = CONCURSO.cdNroAno))                "
        glbSQL = glbSQL & "                * 100                                                   "
        glbSQL = glbSQL & "            )                                                           "
        glbSQL = glbSQL & "            END                                                         "
        glbSQL = glbSQL & "        ),2) AS PERCENTUALVAGASDEFICIENTES                              "
        glbSQL = glbSQL & "                                                                        "
        glbSQL = glbSQL & "                                                                        "
        ' The query ends without WHERE or ORDER BY, so it returns every contest in no guaranteed
        ' order.
        glbSQL = glbSQL & "FROM                                                                    "
        glbSQL = glbSQL & "        CONC_Concurso CONCURSO                                          "


    End Sub

    ''' <summary>
    ''' Produces one row per CONC_Cargo row, joined to its contest and to CARGO. Because these are
    ''' inner joins, contests with no positions and positions with no matching CARGO row are left
    ''' out.
    ''' </summary>
    Public Sub FENRETEC_eSfinge_MontaSQLEspecialidades()

        glbSQL = ""
        glbSQL = glbSQL & " SELECT                                                                  "
        glbSQL = glbSQL & "         CONCURSO.cdNroAno,                                              "
        glbSQL = glbSQL & "         CONCURSO.cdLeiDecreto,                                          "
        glbSQL = glbSQL & "         CCARGO.cdCargo,                                                 "
        glbSQL = glbSQL & "         CCARGO.TpQuadro,                                                "
        glbSQL = glbSQL & "         CCARGO.cdCargo,                                                 "
        ' When CARGO.DtLeiCargo is NULL, the server's current date and time take its place, so
        ' this column is never NULL in the result.
        glbSQL = glbSQL & "         COALESCE(CARGO.DtLeiCargo,GETDATE()) AS DtLeiCargo,             "
        glbSQL = glbSQL & "         CARGO.nmCargo,                                                  "
        glbSQL = glbSQL & "         CCARGO.nrVagas,                                                 "
        glbSQL = glbSQL & "         CCARGO.dtHomologacao,                                           "
        ' This scalar subquery selects the salary by the structure, group and sequence stored on
        ' the CONC_Cargo row. If there is no match, the result is NULL. If there is more than one
        ' match, SQL Server raises an error when the query runs, so SalarioFaixa must hold at most
        ' one row for each such triple.
        glbSQL = glbSQL & "         (                                                               "
        glbSQL = glbSQL & "           SELECT vlFaixaSalarial                                        "
        glbSQL = glbSQL & "           FROM SalarioFaixa                                             "
        glbSQL = glbSQL & "           WHERE cdEstruturaSalarial = CCARGO.cdEstruturaSalarial        "
        glbSQL = glbSQL & "             AND cdGrupoFaixaSalarial = CCARGO.cdGrupoFaixaSalarial      "
        glbSQL = glbSQL & "             AND nrSequenciaFaixa = CCARGO.nrSequenciaFaixa              "
        glbSQL = glbSQL & "         ) AS VALORSALARIO                                               "
        glbSQL = glbSQL & " FROM                                                                    "
        glbSQL = glbSQL & "         CONC_Concurso CONCURSO                                          "
        glbSQL = glbSQL & "             INNER JOIN CONC_Cargo CCARGO ON                             "
        glbSQL = glbSQL & "                     (CCARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso    "
        glbSQL = glbSQL & "                     AND CCARGO.cdNroAno = CONCURSO.cdNroAno)            "
        glbSQL = glbSQL & "             INNER JOIN CARGO ON (CCARGO.cdCargo = CARGO.cdCargo)        "

    End Sub

    ''' <summary>
    ''' Produces classification rows with candidate data. CCARGO is joined only on the contest keys,
    ''' so each classification appears once for every position of its contest; for example, a
    ''' contest with three CONC_Cargo rows yields three rows per classification.
    ''' </summary>
    Public Sub FENRETEC_eSfinge_MontaSQLResultadoConcurso()

        glbSQL = ""
        glbSQL = glbSQL & " SELECT                                                                                         "
        glbSQL = glbSQL & "         CONCURSO.cdNroAno,                                                                     "
        glbSQL = glbSQL & "         CONCURSO.cdLeiDecreto,                                                                 "
        glbSQL = glbSQL & "         CCARGO.cdCargo,                                                                        "
        glbSQL = glbSQL & "         CLASSIFICACAO.cdInscricao,                                                             "
        glbSQL = glbSQL & "         CCARGO.TpQuadro,                                                                       "
        glbSQL = glbSQL & "         CCARGO.cdCargo,                                                                        "
        ' Applies the same COALESCE fallback to the server date as the specialty query when
        ' DtLeiCargo is NULL.
        glbSQL = glbSQL & "         COALESCE(CARGO.DtLeiCargo,GETDATE()) AS DtLeiCargo,                                    "
        glbSQL = glbSQL & "         CLASSIFICACAO.nrCPF,                                                                   "
        glbSQL = glbSQL & "         CLASSIFICACAO.dsNome,                                                                  "
        glbSQL = glbSQL & "         CLASSIFICACAO.nrClassificacao,                                                         "
        glbSQL = glbSQL & "         CLASSIFICACAO.cdTipoDeficiencia,                                                       "
        glbSQL = glbSQL & "         CLASSIFICACAO.nrNota                                                                   "
        glbSQL = glbSQL & "                                                                                                "
        glbSQL = glbSQL & "                                                                                                "
        glbSQL = glbSQL & " FROM                                                                                           "
        glbSQL = glbSQL & "         CONC_CLASSIFICACAO CLASSIFICACAO                                                       "
        glbSQL = glbSQL & "             INNER JOIN CONC_Concurso CONCURSO ON                                               "
        glbSQL = glbSQL & "                 (CONCURSO.cdTipoConcurso = CLASSIFICACAO.cdTipoConcurso                        "
        glbSQL = glbSQL & "                 AND CONCURSO.cdNroAno = CLASSIFICACAO.cdNroAno)                                "
        glbSQL = glbSQL & "             INNER JOIN CONC_Cargo CCARGO ON (CCARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso   "
        glbSQL = glbSQL & "                 AND CCARGO.cdNroAno = CONCURSO.cdNroAno)                                       "
        glbSQL = glbSQL & "             INNER JOIN CARGO ON (CCARGO.cdCargo = CARGO.cdCargo)                               "

    End Sub

    ''' <summary>
    ''' Uses the same joins as the result query, so rows repeat per contest position in the same
    ''' way. The difference is that it keeps only classifications that have a withdrawal date.
    ''' </summary>
    Public Sub FENRETEC_eSfinge_MontaSQLDesistenciaPosse()

        glbSQL = ""
        glbSQL = glbSQL & " SELECT                                                                                          "
        glbSQL = glbSQL & "         CONCURSO.cdNroAno,                                                                      "
        glbSQL = glbSQL & "         CONCURSO.cdLeiDecreto,                                                                  "
        glbSQL = glbSQL & "         CCARGO.cdCargo,                                                                         "
        glbSQL = glbSQL & "         CLASSIFICACAO.cdInscricao,                                                              "
        glbSQL = glbSQL & "         CCARGO.TpQuadro,                                                                        "
        glbSQL = glbSQL & "         CCARGO.cdCargo,                                                                         "
        glbSQL = glbSQL & "         COALESCE(CARGO.DtLeiCargo,GETDATE()) AS DtLeiCargo,                                     "
        glbSQL = glbSQL & "         CLASSIFICACAO.dtDesistencia                                                             "
        glbSQL = glbSQL & "                                                                                                 "
        glbSQL = glbSQL & "                                                                                                 "
        glbSQL = glbSQL & " FROM                                                                                            "
        glbSQL = glbSQL & "         CONC_CLASSIFICACAO CLASSIFICACAO                                                        "
        glbSQL = glbSQL & "             INNER JOIN CONC_Concurso CONCURSO ON                                                "
        glbSQL = glbSQL & "                 (CONCURSO.cdTipoConcurso = CLASSIFICACAO.cdTipoConcurso                         "
        glbSQL = glbSQL & "                 AND CONCURSO.cdNroAno = CLASSIFICACAO.cdNroAno)                                 "
        glbSQL = glbSQL & "             INNER JOIN CONC_Cargo CCARGO ON (CCARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso    "
        glbSQL = glbSQL & "                 AND CCARGO.cdNroAno = CONCURSO.cdNroAno)                                        "
        glbSQL = glbSQL & "             INNER JOIN CARGO ON (CCARGO.cdCargo = CARGO.cdCargo)                                "
        glbSQL = glbSQL & "                                                                                                 "
        ' This is the only builder that already ends in a WHERE clause; in the others, the
        ' statement stops after the FROM and joins.
        glbSQL = glbSQL & " WHERE                                                                                           "
        glbSQL = glbSQL & "         CLASSIFICACAO.dtDesistencia IS NOT NULL                                                 "

    End Sub

#End Region

    ''' <summary>
    ''' Adds a row to DORVOLIXCargosAlterados for the given position, stamped with today's date. No
    ''' existing row is checked first, so each call inserts again.
    ''' </summary>
    Public Sub AddCargoAlterado(ByVal CdCargo As Short)

        ' Sql is local, so unlike the builders above, this routine leaves glbSQL untouched.
        Dim Sql As String
        Dim bOK As Boolean

        Sql = "INSERT INTO DORVOLIXCargosAlterados (cdCargo, DtReferencia) VALUES ("
        ' Val turns the Short into a Double. When concatenated, a whole number appears without
        ' decimals, so a position code of 12 is written as 12, unquoted.
        Sql = Sql & Val(CdCargo)
        ' The current moment is formatted with the pattern mm/dd/yyyy, which puts the month first
        ' and has no time fields. It is wrapped in # delimiters, the date literal form used by
        ' Access/Jet SQL.
        Sql = Sql & ", #" & VB6Methods.Format6(Now(), "mm/dd/yyyy", 0, 0) & "# )"

        ' Sends the INSERT through supCreateRecordset using the company database globals, a
        ' forward-only recordset type and glbPlataforma, and stores the negated result in bOK.
        bOK = Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtForwardOnly, glbPlataforma)

    End Sub

End Module
