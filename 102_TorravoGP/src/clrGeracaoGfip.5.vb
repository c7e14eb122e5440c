' Builds and runs SQL for the SEFIP generation screen against the current company database and the
' grouping database named by glfnmBancoEmpresaAgrupadora. funMatriculasCompSemRetificacao gathers,
' company by company, the registrations with complementary or rescission calculations that no
' earlier retificadora has covered. The other three methods work on the competency typed in
' mskdtCompetencia: one computes the next retificadora number, one deletes the movements already
' generated, and one fetches the key of the competency header. They read shared form state
' (mskdtCompetencia, chkCompetencia13, glfnrSEFIPRetificadora, glfcdEmpresa, glfcdLayout and the
' global connections), so each result follows whatever those hold at call time. Errors are shown
' in a message box and not rethrown.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoGfip

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Read while building SQL: when selected, the rescission branch also caps
    ''' Fichafinanceira.Dtcompetencia at the generation date, and the end-of-month rescission cutoff
    ''' is used.
    ''' </summary>
    Public WithEvents optTipoSEFIP0 As SUControls.ISUOptionButton
    ''' <summary>
    ''' When selected (and optTipoSEFIP0 is not and the form is not kept open), rescissions for
    ''' calculation types 1 and 2 must fall strictly before the first day of the competency month.
    ''' </summary>
    Public WithEvents optTipoSEFIP1 As SUControls.ISUOptionButton

    ''' <summary>
    ''' parOperadorCondicao is pasted raw between the competency column and the generation date, so
    ''' it must be a valid SQL comparison such as "&lt;" or "="; parIn13Sal = 0 drops competencies
    ''' flagged as 13th salary. Rows from every company are appended into one six-field container,
    ''' which is returned.
    ''' </summary>
    Private Function funMatriculasCompSemRetificacao(ByVal parOperadorCondicao As String, ByVal parDtCompetenciaGeracao As Date, ByVal parIn13Sal As Int16) As SULibrary.clsContainer
        Dim vlSQL As String = ""
        Dim objContainerTemp As New SULibrary.clsContainer
        Dim rsDB As DAODatabase
        Dim i As Int16
        Dim vlsqlTemp As String = ""
        Dim vlTabelaTempCalculosComplementareAnteriores As SULibrary.clsContainer

        Try
            ' Progress indicator and hourglass are set up here and are restored only after the
            ' loop finishes normally.
            Call modComum.InstanciaProgressoCria("", 1, False, "Verificando", "Cálculos Complementares", "anteriores sem Retificações", " ", False)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            funMatriculasCompSemRetificacao = New SULibrary.clsContainer

            ' Keeps the connection held before the loop, because each opened company replaces the
            ' global ODBC connection; it is put back after the loop.
            rsDB = modComum.glbDatabaseEmpresaODBC

            ' Result layout: the CarregaSQL_GPEmpresa rows loaded later are merged into these
            ' fields, and DeleteAll starts it empty.
            vlTabelaTempCalculosComplementareAnteriores = New SULibrary.clsContainer
            vlTabelaTempCalculosComplementareAnteriores.AddField("cdEmpresa", enuContainerDataType.ctdInteger)
            vlTabelaTempCalculosComplementareAnteriores.AddField("cdMatricula", enuContainerDataType.ctdInteger)
            vlTabelaTempCalculosComplementareAnteriores.AddField("sqContrato", enuContainerDataType.ctdInteger)
            vlTabelaTempCalculosComplementareAnteriores.AddField("dtCompetencia", enuContainerDataType.ctdDate)
            vlTabelaTempCalculosComplementareAnteriores.AddField("TpCalculo", enuContainerDataType.ctdText)
            vlTabelaTempCalculosComplementareAnteriores.AddField("Sq_habilitacao", enuContainerDataType.ctdInteger)
            vlTabelaTempCalculosComplementareAnteriores.DeleteAll()

            ' Assigned before the loop, so if an exception is caught the caller still gets
            ' whatever rows were appended up to that point.
            funMatriculasCompSemRetificacao = vlTabelaTempCalculosComplementareAnteriores

            ' Loops over locEmpresas from index 1 up to its upper bound; an array with no entries
            ' above index 0 runs no iteration and returns the empty container.
            For i = 1 To VB6ArrayMethods.UBound6(locEmpresas, 1)
                glbItemSelect = Abre_EmpresaSEFIP(locEmpresas(i).campo1)

                ' Companies whose Abre_EmpresaSEFIP call returns any text are skipped; otherwise
                ' the globals are repointed to the opened company so the unqualified table names
                ' below resolve against its database.
                If glbItemSelect = "" Then
                    modComum.glbDataBaseEmpresa = LocDataBaseEmpresa
                    modComum.glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC
                    glfcdEmpresa = Val(locEmpresas(i).campo1)

                    ' The company code is written into every row so results from several companies
                    ' remain distinguishable; Fk_sefipmovimento becomes 0 when no type-30 movement
                    ' exists for the competency.
                    vlSQL = "SELECT"
                    vlSQL = vlSQL & "   " & glfcdEmpresa & "                 AS cdEmpresa, "
                    vlSQL = vlSQL & "   COALESCE(Sefipmovimento.Pkid, 0)           AS Fk_sefipmovimento,"
                    vlSQL = vlSQL & "   Matriculacalculocomplementar.Tpcalculo     AS Tpcalculo,"
                    vlSQL = vlSQL & "   Matriculacalculocomplementar.Sqhabilitacao AS Sq_habilitacao, "
                    vlSQL = vlSQL & "   Matriculacalculocomplementar.cdMatricula   AS cdMatricula,"
                    vlSQL = vlSQL & "   Matriculacalculocomplementar.sqContrato    as sqContrato, "
                    vlSQL = vlSQL & "   Matriculacalculocomplementar.dtCompetencia as dtCompetencia "

                    vlSQL = vlSQL & " FROM"
                    ' Competency headers come from the grouping database and are limited to
                    ' FL_SITUACAO 0; when parIn13Sal is 0, rows flagged with FL_COMPETENCIA_13 =
                    ' -1 are excluded.
                    vlSQL = vlSQL & "   (SELECT * FROM " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIP_HISTORICO_COMPETENCIA WHERE FL_SITUACAO = " & 0 & If(parIn13Sal = 0, " AND FL_COMPETENCIA_13 <> -1", "") & ") "
                    vlSQL = vlSQL & "   as SEFIP_HISTORICO_COMPETENCIA "
                    vlSQL = vlSQL & "   INNER JOIN (SELECT"
                    vlSQL = vlSQL & "                 FichafinanceiraMatricula.Cdmatricula,"
                    vlSQL = vlSQL & "                 FichafinanceiraMatricula.Sqcontrato,"
                    vlSQL = vlSQL & "                 FichafinanceiraMatricula.Tpcalculo,"
                    vlSQL = vlSQL & "                 FichafinanceiraMatricula.Sqhabilitacao,"
                    vlSQL = vlSQL & "                 FichafinanceiraMatricula.Dtcompetencia"
                    vlSQL = vlSQL & "               FROM"
                    vlSQL = vlSQL & " ( SELECT           ff.Cdmatricula,"
                    vlSQL = vlSQL & "                    ff.Sqcontrato,"
                    vlSQL = vlSQL & "                    ff.Tpcalculo,"
                    vlSQL = vlSQL & "                    ff.Sqhabilitacao,"
                    vlSQL = vlSQL & "                    ff.Dtcompetencia"
                    ' First branch of the UNION: financial records of calculation type 10 with a
                    ' positive habilitation and encargos status 1, whose competency satisfies the
                    ' caller's operator against the generation date and matches a
                    ' Habilitacaocalculo row for the same date and type.
                    vlSQL = vlSQL & "   FROM   Habilitacaocalculo hc, Fichafinanceira ff "
                    vlSQL = vlSQL & "   WHERE "
                    vlSQL = vlSQL & "      FF.dtCompetencia " & parOperadorCondicao & modComum.funSQLAjustaData(parDtCompetenciaGeracao)
                    vlSQL = vlSQL & "     AND FF.Tpcalculo = " & 10
                    vlSQL = vlSQL & "  AND   FF.Sqhabilitacao > 0"
                    vlSQL = vlSQL & "    and Insituacaoencargoscomp = " & 1
                    vlSQL = vlSQL & "         AND hc.Dtcompetencia = FF.Dtcompetencia"
                    vlSQL = vlSQL & "         AND hc.Tpcalculo = FF.Tpcalculo"
                    ' Drops a record when an earlier retificadora already linked the same
                    ' registration, contract, month, calculation type and habilitation through
                    ' Sefip_historico_competencia_ficha_comp; with current retificadora 2, only
                    ' retificadoras 0 and 1 count.
                    vlSQL = vlSQL & "         and not exists ("
                    vlSQL = vlSQL & "               Select FK_SEFIPMOVIMENTO from Sefip_historico_competencia_ficha_comp SHCFC"
                    vlSQL = vlSQL & "               inner join Sefipmovimento SM on (SHCFC.FK_SEFIPMOVIMENTO = sm.PKID)"
                    vlSQL = vlSQL & "               inner join SEFIP_HISTORICO_COMPETENCIA SHC on (shc.PKID = sm.FK_SEFIP_HISTORICO_COMPETENCIA)"
                    vlSQL = vlSQL & "                 Where NR_ANO_COMPETENCIA = year(FF.DtCompetencia)"
                    vlSQL = vlSQL & "                  AND nr_mes_competencia =  month(FF.DtCompetencia)"
                    vlSQL = vlSQL & "                AND hc.tpCalculo = SHCFC.TP_CALCULO"
                    vlSQL = vlSQL & "                  AND HC.sqHabilitacao = SHCFC.SQ_HABILITACAO"
                    vlSQL = vlSQL & "                  and nr_retificadora < " & Val(glfnrSEFIPRetificadora)
                    vlSQL = vlSQL & "                  and sm.cdmatricula = ff.cdmatricula "
                    vlSQL = vlSQL & "                  and sm.sqcontrato = ff.sqcontrato "
                    vlSQL = vlSQL & "    )"
                    vlSQL = vlSQL & "                  "
                    vlSQL = vlSQL & "                  UNION"
                    ' Second branch: rescission calculations. Habilitation is fixed at 1, and the
                    ' competency is the first day of the rescission month, built as an 'M/01/YYYY'
                    ' string and cast to DATETIME.
                    vlSQL = vlSQL & "                  SELECT"
                    vlSQL = vlSQL & "                    Fichafinanceira.Cdmatricula,"
                    vlSQL = vlSQL & "                    Fichafinanceira.Sqcontrato,"
                    vlSQL = vlSQL & "                    Fichafinanceira.Tpcalculo,"
                    vlSQL = vlSQL & "                    1                                                                                                                                           AS Sqhabilitacao,"
                    vlSQL = vlSQL & "                    Cast(Cast(Month(Historicorescisao.Dtrescisao) AS VARCHAR(2)) + '/01/' "
                    vlSQL = vlSQL & "                  + Cast(Year(Historicorescisao.Dtrescisao) AS VARCHAR(4)) AS DATETIME) AS Dtcompetencia"
                    vlSQL = vlSQL & "                  FROM"
                    vlSQL = vlSQL & "                    Fichafinanceira"
                    vlSQL = vlSQL & "                    INNER JOIN (SELECT"
                    vlSQL = vlSQL & "                                  Historicorescisaotemp.Cdmatricula,"
                    vlSQL = vlSQL & "                                  Historicorescisaotemp.Sqcontrato,"
                    vlSQL = vlSQL & "                                  Historicorescisaotemp.Dtrescisao"
                    vlSQL = vlSQL & "                                FROM"
                    vlSQL = vlSQL & "                                  Historicorescisao AS Historicorescisaotemp"
                    vlSQL = vlSQL & "                                WHERE "
                    vlSQL = vlSQL & "                                 Cast(Cast(Month(HistoricoRescisaoTemp.Dtrescisao) AS VARCHAR(2)) "
                    vlSQL = vlSQL & "                                      + '/01/' "
                    vlSQL = vlSQL & "                                      + Cast(Year(HistoricoRescisaoTemp.Dtrescisao) AS VARCHAR(4)) AS DATETIME) "
                    ' With "<" the rescission month itself is kept: a rescission in the middle of
                    ' the generation month maps to that month's first day, which fails "<" against
                    ' the generation date but passes "<=". Any other operator is applied
                    ' unchanged.
                    If parOperadorCondicao = "<" Then
                        vlSQL = vlSQL & " <= " & modComum.funSQLAjustaData(parDtCompetenciaGeracao)
                    Else
                        vlSQL = vlSQL & parOperadorCondicao & modComum.funSQLAjustaData(parDtCompetenciaGeracao)
                    End If

                    vlSQL = vlSQL & "                               ) AS Historicorescisao"
                    vlSQL = vlSQL & "                      ON Historicorescisao.Cdmatricula = Fichafinanceira.Cdmatricula"
                    vlSQL = vlSQL & "                         AND Historicorescisao.Sqcontrato = Fichafinanceira.Sqcontrato"
                    vlSQL = vlSQL & "                    INNER JOIN (SELECT"
                    vlSQL = vlSQL & "                                  *"
                    vlSQL = vlSQL & "                                FROM"
                    vlSQL = vlSQL & "                                  Historico_rescisao_comp"
                    ' Only rescission complements with Fl_pagto_movimentacao_v3 = 0 and
                    ' IN_OPCAO_CALCULO other than 4 take part. The month and year must match the
                    ' rescission date, and the calculation type must be 1 under this filter.
                    vlSQL = vlSQL & "                                WHERE  Fl_pagto_movimentacao_v3 = 0 and IN_OPCAO_CALCULO <> 4 "
                    vlSQL = vlSQL & "                               ) AS Historico_rescisao_comp"
                    vlSQL = vlSQL & "                      ON Historico_rescisao_comp.Cd_matricula = Fichafinanceira.Cdmatricula"
                    vlSQL = vlSQL & "                         AND Historico_rescisao_comp.Sq_contrato = Fichafinanceira.Sqcontrato"
                    vlSQL = vlSQL & "                      AND CASE"
                    vlSQL = vlSQL & "                          WHEN Historico_rescisao_comp.fl_pagto_movimentacao_v3 = -1 THEN historico_rescisao_comp.nr_ano_competencia"
                    vlSQL = vlSQL & "                          ELSE Year(historicorescisao.dtrescisao)"
                    vlSQL = vlSQL & "                         END = Year (fichafinanceira.dtcompetencia)"
                    vlSQL = vlSQL & "                      AND CASE"
                    vlSQL = vlSQL & "                          WHEN historico_rescisao_comp.fl_pagto_movimentacao_v3 = -1 THEN historico_rescisao_comp.nr_mes_competencia"
                    vlSQL = vlSQL & "                          ELSE Month(historicorescisao.dtrescisao)"
                    vlSQL = vlSQL & "                         END = Month (fichafinanceira.dtcompetencia)"
                    vlSQL = vlSQL & "                  WHERE  Fichafinanceira.Sqhabilitacao > 0"
                    If optTipoSEFIP0.Value = True Then
                        vlSQL = vlSQL & "                     AND Fichafinanceira.Dtcompetencia <= " & modComum.funSQLAjustaData(parDtCompetenciaGeracao)
                    End If
                    vlSQL = vlSQL & "                     AND Fichafinanceira.Tpcalculo = case when historico_rescisao_comp.fl_pagto_movimentacao_v3 = -1 then 2 else 1 end"
                    ' Rescission rows are kept only when the registration and contract already
                    ' have a type-30 movement in the company's Sefipmovimento.
                    vlSQL = vlSQL & "                           AND exists ("
                    vlSQL = vlSQL & "                           SELECT Sefipmovimento.Pkid,"
                    vlSQL = vlSQL & "                           Sefipmovimento.Cdmatricula,"
                    vlSQL = vlSQL & "                           Sefipmovimento.Sqcontrato,"
                    vlSQL = vlSQL & "                           SEFIPMOVIMENTO.FK_SEFIP_HISTORICO_COMPETENCIA"
                    vlSQL = vlSQL & "                           FROM   Sefipmovimento AS SEFIPMovimento"
                    vlSQL = vlSQL & "                           Where SEFIPMOVIMENTO.Cdmatricula =   Fichafinanceira.cdMatricula"
                    vlSQL = vlSQL & "                           and SEFIPMOVIMENTO.Sqcontrato =  FICHAFINANCEIRA.sqContrato"
                    vlSQL = vlSQL & "                           and tpRegistro = 30"
                    vlSQL = vlSQL & "                           )"
                    vlSQL = vlSQL & "                 ) AS Fichafinanceiramatricula"
                    ' Grouping on all five columns merges duplicate rows that the two UNION
                    ' branches or repeated joins can produce.
                    vlSQL = vlSQL & "               GROUP BY"
                    vlSQL = vlSQL & "                FichafinanceiraMatricula.Cdmatricula,"
                    vlSQL = vlSQL & "                FichafinanceiraMatricula.Sqcontrato,"
                    vlSQL = vlSQL & "                FichafinanceiraMatricula.Tpcalculo,"
                    vlSQL = vlSQL & "                FichafinanceiraMatricula.Sqhabilitacao,"
                    vlSQL = vlSQL & "                FichafinanceiraMatricula.Dtcompetencia"
                    vlSQL = vlSQL & "   ) AS Matriculacalculocomplementar "
                    ' Joins each candidate to the competency header of the same year and month, so
                    ' candidates without a matching header in the grouping database drop out.
                    vlSQL = vlSQL & "    ON"
                    vlSQL = vlSQL & "            YEAR(Matriculacalculocomplementar.dtCompetencia)= SEFIP_HISTORICO_COMPETENCIA.NR_ANO_COMPETENCIA "
                    vlSQL = vlSQL & "        AND MONTH(Matriculacalculocomplementar.dtCompetencia)= SEFIP_HISTORICO_COMPETENCIA.NR_MES_COMPETENCIA "
                    ' LEFT JOIN: every movement of type 30 in the competency is attached, so one
                    ' candidate can appear once per movement. This multiplicity is what the outer
                    ' wrapper later counts.
                    vlSQL = vlSQL & " LEFT JOIN "
                    vlSQL = vlSQL & "   (SELECT"
                    vlSQL = vlSQL & "      Sefipmovimento.Pkid,"
                    vlSQL = vlSQL & "      Sefipmovimento.Cdmatricula,"
                    vlSQL = vlSQL & "      Sefipmovimento.Sqcontrato, "
                    vlSQL = vlSQL & "      sefipmovimento.FK_SEFIP_HISTORICO_COMPETENCIA "
                    vlSQL = vlSQL & "    FROM"
                    vlSQL = vlSQL & "      " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefipmovimento as SEFIPMovimento "
                    vlSQL = vlSQL & "    WHERE  Tpregistro = 30"
                    vlSQL = vlSQL & "   ) AS Sefipmovimento "
                    vlSQL = vlSQL & "   ON "
                    vlSQL = vlSQL & "       Sefipmovimento.FK_SEFIP_HISTORICO_COMPETENCIA = SEFIP_HISTORICO_COMPETENCIA.PKID "
                    vlSQL = vlSQL & " WHERE  "
                    vlSQL = vlSQL & "    ( "
                    ' Excludes candidates that already appear in a ficha_comp link of an updated
                    ' competency (FL_SITUACAO 0, dt_atualizacao set) for the same company,
                    ' registration, contract and month.
                    vlSQL = vlSQL & "            NOT EXISTS (SELECT"
                    vlSQL = vlSQL & "                      Sefipmovimento.Cdmatricula,"
                    vlSQL = vlSQL & "                      Sefipmovimento.Sqcontrato,"
                    vlSQL = vlSQL & "                      Sefip_historico_competencia_ficha_comp.Tp_calculo,"
                    vlSQL = vlSQL & "                      Sefip_historico_competencia_ficha_comp.Sq_habilitacao"
                    vlSQL = vlSQL & "                    FROM"
                    vlSQL = vlSQL & "                      " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia_ficha_comp AS Sefip_historico_competencia_ficha_comp"
                    vlSQL = vlSQL & "                    "
                    vlSQL = vlSQL & "                      INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefipmovimento AS Sefipmovimento "
                    vlSQL = vlSQL & "                        ON Sefipmovimento.Pkid = Sefip_historico_competencia_ficha_comp.Fk_sefipmovimento"
                    vlSQL = vlSQL & "                      INNER JOIN (SELECT"
                    vlSQL = vlSQL & "                                    *"
                    vlSQL = vlSQL & "                                  FROM"
                    vlSQL = vlSQL & "                                    " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia "
                    vlSQL = vlSQL & "                                  WHERE FL_SITUACAO = " & 0
                    vlSQL = vlSQL & "                                    AND dt_atualizacao is not null"
                    vlSQL = vlSQL & "                                  ) AS Sefip_historico_competencia"
                    vlSQL = vlSQL & "                        ON Sefip_historico_competencia.Pkid = Sefipmovimento.Fk_sefip_historico_competencia"
                    vlSQL = vlSQL & "                    "
                    vlSQL = vlSQL & "                      INNER JOIN (SELECT"
                    vlSQL = vlSQL & "                                    *"
                    vlSQL = vlSQL & "                                  FROM"
                    vlSQL = vlSQL & "                                    " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia_empresa"
                    vlSQL = vlSQL & "                                  WHERE  Cd_empresa = " & glfcdEmpresa
                    vlSQL = vlSQL & "                                 ) AS Sefip_historico_competencia_empresa"
                    vlSQL = vlSQL & "                        ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
                    vlSQL = vlSQL & "                           AND Sefip_historico_competencia_empresa.Pkid = Sefipmovimento.Fk_sefip_historico_competencia_empresa"
                    vlSQL = vlSQL & "                    "
                    vlSQL = vlSQL & "                    WHERE  Sefipmovimento.Cdmatricula = Matriculacalculocomplementar.Cdmatricula"
                    vlSQL = vlSQL & "                       AND Sefipmovimento.Sqcontrato = Matriculacalculocomplementar.Sqcontrato"
                    vlSQL = vlSQL & "                       AND Sefip_historico_competencia.Nr_ano_competencia = Year (Matriculacalculocomplementar.Dtcompetencia)"
                    vlSQL = vlSQL & "                       AND Sefip_historico_competencia.Nr_mes_competencia = Month (Matriculacalculocomplementar.Dtcompetencia)"

                    ' With a retificadora in progress, the exclusion applies only when the
                    ' candidate's habilitation is one of the type-10 habilitations for that
                    ' competency not yet linked in a lower retificadora. Without one, the link
                    ' must have the same calculation type.
                    If glfnrSEFIPRetificadora > 0 Then
                        vlSQL = vlSQL & "                       and Matriculacalculocomplementar.Sqhabilitacao in "
                        vlSQL = vlSQL & " ( SELECT hc.Sqhabilitacao"
                        vlSQL = vlSQL & "   FROM   Habilitacaocalculo hc WHERE  "
                        vlSQL = vlSQL & "    Insituacaoencargoscomp = " & 1
                        vlSQL = vlSQL & "    AND hc.Tpcalculo = " & 10
                        vlSQL = vlSQL & "         AND hc.Dtcompetencia = Matriculacalculocomplementar.Dtcompetencia"
                        vlSQL = vlSQL & "         AND hc.Tpcalculo = Matriculacalculocomplementar.Tpcalculo"
                        ' Here the bound comes from the competency typed on the form ("01/" plus
                        ' mskdtCompetencia), not from parDtCompetenciaGeracao.
                        vlSQL = vlSQL & "         and Matriculacalculocomplementar.Dtcompetencia " & parOperadorCondicao & modComum.funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
                        vlSQL = vlSQL & "         and not exists ("
                        vlSQL = vlSQL & "               Select FK_SEFIPMOVIMENTO from Sefip_historico_competencia_ficha_comp SHCFC"
                        vlSQL = vlSQL & "               inner join Sefipmovimento SM on (SHCFC.FK_SEFIPMOVIMENTO = sm.PKID)"
                        vlSQL = vlSQL & "               inner join SEFIP_HISTORICO_COMPETENCIA SHC on (shc.PKID = sm.FK_SEFIP_HISTORICO_COMPETENCIA)"
                        vlSQL = vlSQL & "                  Where NR_ANO_COMPETENCIA = year(Matriculacalculocomplementar.DtCompetencia)"
                        vlSQL = vlSQL & "                  AND nr_mes_competencia =  month(Matriculacalculocomplementar.DtCompetencia)"
                        vlSQL = vlSQL & "               AND hc.tpCalculo = SHCFC.TP_CALCULO"
                        vlSQL = vlSQL & "                  AND HC.sqHabilitacao = SHCFC.SQ_HABILITACAO"
                        vlSQL = vlSQL & "                  and nr_retificadora < " & Val(glfnrSEFIPRetificadora)
                        vlSQL = vlSQL & "                  and sm.cdmatricula = Matriculacalculocomplementar.cdmatricula"
                        vlSQL = vlSQL & "                  and sm.sqcontrato = Matriculacalculocomplementar.sqcontrato"
                        vlSQL = vlSQL & "   )"
                        vlSQL = vlSQL & "  )"
                    Else

                        vlSQL = vlSQL & "                       AND Sefip_historico_competencia_ficha_comp.Tp_calculo = Matriculacalculocomplementar.Tpcalculo"
                    End If
                    ' Compares habilitations: for a type-10 link, the company's
                    ' SQ_HABILITACAO_FOLHA_COMPLEMENTAR is used. For other link types, the link's
                    ' own SQ_HABILITACAO is matched against 1, the value given to rescission
                    ' candidates.
                    vlSQL = vlSQL & "                       AND CASE WHEN Sefip_historico_competencia_ficha_comp.Tp_calculo = " & 10
                    vlSQL = vlSQL & "                           THEN Sefip_historico_competencia_empresa.SQ_HABILITACAO_FOLHA_COMPLEMENTAR "
                    vlSQL = vlSQL & "                           ELSE Sefip_historico_competencia_ficha_comp.SQ_HABILITACAO "
                    vlSQL = vlSQL & "                           END = "
                    vlSQL = vlSQL & "                           CASE WHEN Matriculacalculocomplementar.Tpcalculo = " & 10
                    vlSQL = vlSQL & "                           THEN Matriculacalculocomplementar.sqHabilitacao "
                    vlSQL = vlSQL & "                           ELSE 1 "
                    vlSQL = vlSQL & "                           END "
                    vlSQL = vlSQL & "                    ) "
                    ' Keeps only employees whose employment bond has a positive worker category
                    ' and either an INSS type of C, 1, T or 2 or an FGTS type other than 'N'.
                    vlSQL = vlSQL & "      AND EXISTS (SELECT  F.cdVinculoEmpregaticio "
                    vlSQL = vlSQL & "      FROM FUNCIONARIO F"
                    vlSQL = vlSQL & "      INNER JOIN VINCULOEMPREGATICIO VE ON (F.CDVINCULOEMPREGATICIO = VE.CDVINCULOEMPREGATICIO)"
                    vlSQL = vlSQL & "      WHERE F.cdMatricula = Matriculacalculocomplementar.cdmatricula and f.sqcontrato = Matriculacalculocomplementar.sqcontrato "
                    vlSQL = vlSQL & "      AND VE.CdCategoriaTrabalhador > 0"
                    vlSQL = vlSQL & "      AND (VE.tpINSS = 'C'"
                    vlSQL = vlSQL & "      OR  VE.tpINSS = '1'"
                    vlSQL = vlSQL & "      OR  VE.tpINSS = 'T'"
                    vlSQL = vlSQL & "      OR  VE.tpINSS = '2'"
                    vlSQL = vlSQL & "      OR  VE.TpFgts <> 'N')   "
                    ' Type 10 needs no rescission or one on or after the generation date. Types 1
                    ' and 2 use a cutoff that depends on the selected option, and a null
                    ' rescission date also passes.
                    vlSQL = vlSQL & "     and  ( ( ( (F.dtRescisao >=  " & modComum.funSQLAjustaData(parDtCompetenciaGeracao) & " OR dtrescisao IS NULL) and Tpcalculo = 10)"
                    If optTipoSEFIP0.Value = True Or Me.LocMantemFormAberto = True Then
                        ' Computes the last day of the competency month: from "01/" plus the
                        ' competency, add one month and subtract one day. For month 02 of a
                        ' non-leap year this gives day 28, so any rescission up to the month's end
                        ' is accepted.
                        vlSQL = vlSQL & "           OR (f.dtrescisao <= " & modComum.funSQLAjustaData(VB6Methods.Format6(VB6Methods.CDate6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, "01/" & mskdtCompetencia.FormattedText))), "MM/DD/YYYY", 0, 0)) & " and Tpcalculo in (1,2) "
                    ElseIf optTipoSEFIP1.Value = True Then
                        ' Cutoff is the first day of the competency month with strict "<", so
                        ' rescissions inside the competency month itself are excluded.
                        vlSQL = vlSQL & "           OR (f.dtrescisao < " & modComum.funSQLAjustaData(VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText), "MM/DD/YYYY", 0, 0)) & " and Tpcalculo in (1,2) "
                    End If
                    vlSQL = vlSQL & "             ) ) OR dtRescisao IS NULL   "
                    vlSQL = vlSQL & "           ) "
                    vlSQL = vlSQL & "                            )"
                    vlSQL = vlSQL & "  )"

                    ' Cleared for each company, so only this company's rows are appended below.
                    objContainerTemp.DeleteAll()

                    ' The query text is embedded three times: once as the row source and twice in
                    ' a self-join used to count conflicting rows for the same registration,
                    ' contract, competency and calculation type. A row is returned only when that
                    ' count is 0.
                    vlsqlTemp = " Select * from"
                    vlsqlTemp = vlsqlTemp & " ( "
                    vlsqlTemp = vlsqlTemp & vlSQL
                    vlsqlTemp = vlsqlTemp & " ) as temp"

                    vlsqlTemp = vlsqlTemp & " WHERE  ( (SELECT COUNT(1) "
                    vlsqlTemp = vlsqlTemp & "        FROM ( "
                    vlsqlTemp = vlsqlTemp & vlSQL
                    vlsqlTemp = vlsqlTemp & "        ) AS TESTE "
                    vlsqlTemp = vlsqlTemp & "        Inner Join "
                    vlsqlTemp = vlsqlTemp & " ( " & vlSQL
                    vlsqlTemp = vlsqlTemp & "       ) as t2"
                    vlsqlTemp = vlsqlTemp & " ON  (teste.CDMATRICULA = t2.CDMATRICULA AND teste.SQCONTRATO = t2.SQCONTRATO"
                    vlsqlTemp = vlsqlTemp & "                AND teste.DTCOMPETENCIA = t2.DTCOMPETENCIA"
                    vlsqlTemp = vlsqlTemp & "                   AND teste.TPCALCULO = t2.TPCALCULO  )"


                    ' A row is dropped when some pair for its key shares its movement key and
                    ' meets the three equalities added here.
                    If glfnrSEFIPRetificadora > 0 Then
                        vlsqlTemp = vlsqlTemp & " Where teste.FK_SEFIPMOVIMENTO = t2.FK_SEFIPMOVIMENTO "
                        vlsqlTemp = vlsqlTemp & " and teste.sq_Habilitacao = t2.FK_SEFIPMOVIMENTO "
                        vlsqlTemp = vlsqlTemp & " and teste.sq_Habilitacao = " & CStr(glfnrSEFIPRetificadora)
                    Else
                        ' Without a retificadora, a key is dropped when it appears with two
                        ' different movement keys. Movements 5 and 7 for one key give a count of 1
                        ' and drop both rows, while a key seen only with movement 5 counts 0 and
                        ' is kept.
                        vlsqlTemp = vlsqlTemp & " Where teste.FK_SEFIPMOVIMENTO <> t2.FK_SEFIPMOVIMENTO"

                    End If

                    vlsqlTemp = vlsqlTemp & " and temp.FK_SEFIPmOVIMENTO = teste.FK_SEFIPmOVIMENTO) = 0"
                    vlsqlTemp = vlsqlTemp & " )"

                    vlSQL = vlsqlTemp

                    ' Runs the composed query on the company connection set above; rows found are
                    ' appended to the accumulated result.
                    Call modComum.CarregaSQL_GPEmpresa(vlSQL, objContainerTemp)

                    If objContainerTemp.Count > 0 Then
                        vlTabelaTempCalculosComplementareAnteriores.LoadFromContainer(objContainerTemp, "", True)
                    End If

                End If
            Next

            funMatriculasCompSemRetificacao = vlTabelaTempCalculosComplementareAnteriores
            objContainerTemp = Nothing

            ' Restores the connection saved before the loop, so callers see the global as it was
            ' before this method switched companies.
            modComum.glbDatabaseEmpresaODBC = rsDB
            Call modComum.InstanciaProgressoDestroi()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' The exception is reported and swallowed; the function returns the container assigned
            ' so far, and the progress indicator and pointer are left as they were.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns one more than the highest retificadora recorded for the typed competency among
    ''' FL_SITUACAO 0 headers. Recorded numbers 0, 1 and 2 give 3, and a competency with no header
    ''' gives 1 because COALESCE turns the null MAX into 0.
    ''' </summary>
    Private Function funProximoNrRetificadora() As Byte

        Dim vlSQL As String
        Dim objContainer As SULibrary.clsContainer

        Try
            vlSQL = "SELECT (COALESCE(MAX(nr_REtificadora), 0) + 1) as NrProximaRetificadora "
            vlSQL = vlSQL & " FROM"
            vlSQL = vlSQL & "   (SELECT * FROM Sefip_historico_competencia WHERE FL_SITUACAO = " & 0 & ") AS SEFIP_HISTORICO_COMPETENCIA "
            ' The header's month and year are rebuilt into a 'M/01/YYYY' date and compared with
            ' the first day of the competency typed on the form. The 13th-salary flag is not part
            ' of this filter.
            vlSQL = vlSQL & " WHERE  Cast(Cast(Nr_mes_competencia AS VARCHAR(4)) + '/01/' + Cast(Nr_ano_competencia AS VARCHAR(4)) AS DATETIME) = " & modComum.funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)

            objContainer = New SULibrary.clsContainer

            Call modComum.CarregaSQL_GPEmpresa(vlSQL, objContainer)

            ' Converting the value to the Byte return type raises an error above 255. That error
            ' is caught below, and the function then returns its default of 0.
            funProximoNrRetificadora = objContainer.FieldByName("NrProximaRetificadora").AsInteger

            objContainer = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when both deletions report success. Movements are deleted first and then
    ''' ficha_comp links left without a movement, so the second step also removes links orphaned by
    ''' the first.
    ''' </summary>
    Private Function funRemoveMovimentoEmpresa() As Boolean

        Dim vlSQL As String
        vlSQL = ""
        funRemoveMovimentoEmpresa = False

        Try
            vlSQL = "DELETE SEFIPMovimento "
            vlSQL = vlSQL & " FROM SEFIPMovimento "
            vlSQL = vlSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA ON SEFIP_HISTORICO_COMPETENCIA.pkid = SEFIPMovimento.FK_SEFIP_HISTORICO_COMPETENCIA "
            vlSQL = vlSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.pkid = SEFIPMovimento.FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
            ' mskdtCompetencia is read as month in its first two characters and year in its last
            ' four; the 13th flag, taken from the checkbox, and the current retificadora narrow
            ' the deletion.
            vlSQL = vlSQL & " WHERE SEFIP_HISTORICO_COMPETENCIA.NR_ANO_COMPETENCIA = " & Right(mskdtCompetencia.FormattedText, 4)
            vlSQL = vlSQL & " AND SEFIP_HISTORICO_COMPETENCIA.NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
            vlSQL = vlSQL & " AND SEFIP_HISTORICO_COMPETENCIA.FL_Competencia_13 = " & If(chkCompetencia13.Value = 1, "-1", "0")
            vlSQL = vlSQL & " AND SEFIP_HISTORICO_COMPETENCIA.nr_Retificadora = " & glfnrSEFIPRetificadora
            ' When more than one company is loaded, only movements of the current company or of
            ' company 0 are deleted. With a single company every company row of the competency
            ' goes.
            If VB6ArrayMethods.UBound6(locEmpresas, 1) > 1 Then
                vlSQL = vlSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.CD_EMPRESA in (0, " & CStr(glfcdEmpresa) & ")"
            End If
            If supCreateRecordset(vlSQL, 0, Nothing, glfDataBaseEmpresaODBCPrinc, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then

                ' Deletes every link whose movement row no longer exists, regardless of
                ' competency, so links orphaned earlier are removed as well.
                vlSQL = "DELETE FROM Sefip_historico_competencia_ficha_comp WHERE "
                vlSQL = vlSQL & "NOT EXISTS ("
                vlSQL = vlSQL & "SELECT TOP 1 * FROM SEFIPMovimento "
                vlSQL = vlSQL & "WHERE SEFIPMovimento.pkid = Sefip_historico_competencia_ficha_comp.fk_SEFIPMovimento )"
                If supCreateRecordset(vlSQL, 0, Nothing, glfDataBaseEmpresaODBCPrinc, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then

                    funRemoveMovimentoEmpresa = True

                End If

            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Has no declared return type, so it returns Object: the pkid of the first selected
    ''' sefip_historico_competencia row matching the typed competency, the 13th flag, the current
    ''' retificadora and glfcdLayout. It stays Nothing if an error is caught.
    ''' </summary>
    Private Function funRetornafkCompetencia()

        Dim vlSQL As String

        vlSQL = ""
        funRetornafkCompetencia = Nothing

        Try
            Dim vlConta As New clsContainerDB

            vlConta.InicializarDB("sefip_historico_competencia", glfDataBaseEmpresaODBCPrinc, CShort(glbPlataforma))
            vlConta.Servico = enumContainerDBServico.csdbSelecionar


            ' Filter text passed to Selecionar as a WHERE condition; the year is taken from the
            ' last four characters of the masked competency and the month from the first two.
            vlSQL = "NR_ANO_COMPETENCIA=" & Right(mskdtCompetencia.FormattedText, 4)
            vlSQL = vlSQL & " AND NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
            vlSQL = vlSQL & " AND FL_COMPETENCIA_13 = " & CStr(If(chkCompetencia13.Value = 1, -1, 0))
            vlSQL = vlSQL & " AND NR_RETIFICADORA = " & glfnrSEFIPRetificadora
            vlSQL = vlSQL & " AND CD_LAYOUT = " & glfcdLayout

            vlConta.Selecionar(vlSQL)

            funRetornafkCompetencia = vlConta.Data.FieldByName("pkid").Value

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
