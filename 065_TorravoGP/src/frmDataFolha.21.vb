' Finds payroll registrations with complementary calculations that have a SEFIP movement and no
' recorded rectification, detects an interrupted monthly rollover, and archives then deletes
' calculation type 10 variable movements. It also uses a marker table to stop two stations from
' running the monthly rollover together, and reports unconfirmed retroactive salary calculations.
' Most SQL is built as strings with literal values and run through the shared company connection
' in glbDatabaseEmpresaODBC. Shared globals such as glbSQL, glbErro and glbDtRef carry state
' between these routines and their callers. ValidarCalculoRetroativo writes to file number 1, so
' that file must already be open when it is called.
Imports System.Text
Imports GARMETIX.GP.AcessoDados.ConnFactory
Imports GARMETIX.GP.AcessoDados.DatabaseUtils
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits Torravo.GP.frmBase

    'Enumeração que representa as colunas da grade de habilitação de cálculo
    Friend Enum enuColunasGridHabilitacao
        ''' <summary>
        ''' The explicit values are used as grid column positions, so they must stay in step with
        ''' the grid layout; positions 2 to 4 have no member here.
        ''' </summary>
        enuColunaTipoCalculo = 1
        enuColunaParametrizacao = 5
    End Enum
    ''' <summary>
    ''' parOperadorCondicao is inserted into the SQL as given, so it must be a valid SQL comparison
    ''' operator applied to the competence date. The result always has the six fields set up below,
    ''' and it is empty when the query returns no rows.
    ''' </summary>
    Private Function funMatriculasCompSemRetificacao(parOperadorCondicao As String, parDtCompetenciaGeracao As Date) As clsContainer
        'Retorna as matriculas que tem salário contratual e não estão em Resilição e não tiveram retificação em Cálculos Complementares anteriores
        Dim C1 As String = ""
        Dim objContainer As New clsContainer
        Dim DBAux As DAODatabase
        Dim con As clsContainer
        Dim strNmBanco As String = ""

        ' Any runtime error from here on jumps to Abort, where a translated message is shown
        ' before the function ends.
        On Error GoTo Abort
        'Exibe a mensagem de aguarde...
        InstanciaProgressoCria("", 1, False, "Verificando", "Cálculos Complementares", "anteriores sem Retificações", " ", False)

        ' The hourglass cursor is set back to the default only on the normal exit path, after the
        ' query completes.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Abort
        ' The function result is assigned early so that a failure before loading still leaves a
        ' container as the result.
        funMatriculasCompSemRetificacao = New clsContainer

        ' The global company connection is saved here and written back after the query, so the
        ' caller keeps the same connection.
        DBAux = glbDatabaseEmpresaODBC

        ' These fields define the shape the query rows are loaded into; the SQL selects
        ' Fk_sefipmovimento as well, but no field is declared for it here.
        con = New clsContainer
        con.AddField("cdEmpresa", DAODBContainer.typContainerInteger)
        con.AddField("cdMatricula", DAODBContainer.typContainerInteger)
        con.AddField("sqContrato", DAODBContainer.typContainerInteger)
        con.AddField("dtCompetencia", DAODBContainer.typContainerDate)
        con.AddField("TpCalculo", DAODBContainer.typContainerInteger)
        con.AddField("Sq_habilitacao", DAODBContainer.typContainerInteger)
        ' Clears any rows, so the container is empty until the query result is loaded.
        con.DeleteAll()

        funMatriculasCompSemRetificacao = con

        ' The logical database name prefixes the SEFIP tables as name.dbo.table, while
        ' Fichafinanceira and the other unprefixed tables resolve in the connection's default
        ' database.
        strNmBanco = funNmLogicoBanco(glbDatabaseEmpresaODBC.Connect)
        ' C1 becomes a query that joins open SEFIP competences (FL_SITUACAO = 0) by year and month
        ' to the complementary calculation rows. It then matches movements with tpRegistro 30 for
        ' the same registration and contract, and removes rows that are already recorded in SEFIP.
        C1 = "SELECT"
        ' The company code is embedded as a literal column, so every row carries the current
        ' glbCdEmpresa.
        C1 &= "   " & glbCdEmpresa & "                 AS cdEmpresa, "
        C1 &= "   COALESCE(Sefipmovimento.Pkid, 0)           AS Fk_sefipmovimento,"
        C1 &= "   Matriculacalculocomplementar.Tpcalculo     AS Tpcalculo,"
        C1 &= "   Matriculacalculocomplementar.Sqhabilitacao AS Sq_habilitacao, "
        C1 &= "   Matriculacalculocomplementar.cdMatricula   AS cdMatricula,"
        C1 &= "   Matriculacalculocomplementar.sqContrato    as sqContrato, "
        C1 &= "   Matriculacalculocomplementar.dtCompetencia as dtCompetencia "
        C1 &= " FROM"
        C1 &= "   (SELECT * FROM " & strNmBanco & ".dbo.SEFIP_HISTORICO_COMPETENCIA WHERE FL_SITUACAO = 0 )"
        C1 &= "   as SEFIP_HISTORICO_COMPETENCIA "
        C1 &= "   INNER JOIN (SELECT"
        C1 &= "                 FichafinanceiraMatricula.Cdmatricula,"
        C1 &= "                 FichafinanceiraMatricula.Sqcontrato,"
        C1 &= "                 FichafinanceiraMatricula.Tpcalculo,"
        C1 &= "                 FichafinanceiraMatricula.Sqhabilitacao,"
        C1 &= "                 FichafinanceiraMatricula.Dtcompetencia"
        C1 &= "               FROM"
        ' First UNION branch: calculation type 10 rows whose sqHabilitacao equals the highest
        ' Habilitacaocalculo sequence with Insituacaoencargoscomp = 1 for the same competence and
        ' type. When there is no such habilitation, COALESCE yields 0, and because sqHabilitacao
        ' must be above 0 the row cannot match.
        C1 &= "                 (SELECT"
        C1 &= "                    Cdmatricula,"
        C1 &= "                    Sqcontrato,"
        C1 &= "                    Tpcalculo,"
        C1 &= "                    Sqhabilitacao,"
        C1 &= "                    Dtcompetencia"
        C1 &= "                  FROM"
        C1 &= "                    Fichafinanceira"
        C1 &= "                  WHERE "
        C1 &= "                     Sqhabilitacao > 0"
        ' With "=" as the operator, this produces "dtCompetencia =" followed by the date text from
        ' funSQLAjustaData.
        C1 &= "                     AND dtCompetencia " & parOperadorCondicao & funSQLAjustaData(parDtCompetenciaGeracao)
        C1 &= "                     AND (Tpcalculo = " & 10
        C1 &= "                          AND Sqhabilitacao = Coalesce ((SELECT TOP 1"
        C1 &= "                                                           Sqhabilitacao"
        C1 &= "                                                         FROM"
        C1 &= "                                                           Habilitacaocalculo"
        C1 &= "                                                         WHERE  Insituacaoencargoscomp = 1"
        C1 &= "                                                            AND Habilitacaocalculo.Dtcompetencia = Fichafinanceira.Dtcompetencia"
        C1 &= "                                                            AND Tpcalculo = Fichafinanceira.Tpcalculo"
        C1 &= "                                                         ORDER  BY"
        C1 &= "                                                          Sqhabilitacao DESC), 0"
        C1 &= "                                                        )"
        C1 &= "                         )"
        C1 &= "                  "
        ' Second branch: termination rows, with sqHabilitacao fixed to 1 and competence set to the
        ' first day of the termination month. For example, a termination in month 7 becomes the
        ' string '7/01/' plus the four-digit year, which is then cast to DATETIME.
        C1 &= "                  UNION"
        C1 &= "                  SELECT"
        C1 &= "                    Fichafinanceira.Cdmatricula,"
        C1 &= "                    Fichafinanceira.Sqcontrato,"
        C1 &= "                    Fichafinanceira.Tpcalculo,"
        C1 &= "                    1                                                                                                                                           AS Sqhabilitacao,"
        C1 &= "                    Cast(Cast(Month(Historicorescisao.Dtrescisao) AS VARCHAR(2)) + '/01/' "
        C1 &= "                  + Cast(Year(Historicorescisao.Dtrescisao) AS VARCHAR(4)) AS DATETIME) AS Dtcompetencia"
        C1 &= "                  FROM"
        C1 &= "                    Fichafinanceira"
        C1 &= "                    INNER JOIN (SELECT"
        C1 &= "                                  Historicorescisaotemp.Cdmatricula,"
        C1 &= "                                  Historicorescisaotemp.Sqcontrato,"
        C1 &= "                                  Historicorescisaotemp.Dtrescisao"
        C1 &= "                                FROM"
        C1 &= "                                  Historicorescisao AS Historicorescisaotemp"
        C1 &= "                                WHERE "
        C1 &= "                                 Cast(Cast(Month(HistoricoRescisaoTemp.Dtrescisao) AS VARCHAR(2)) "
        C1 &= "                                      + '/01/' "
        C1 &= "                                      + Cast(Year(HistoricoRescisaoTemp.Dtrescisao) AS VARCHAR(4)) AS DATETIME) "
        ' For "<", the termination month is compared with <=, so terminations in the generation
        ' month itself are still included. Here the date goes in as a #...# literal built from the
        ' Date's default text form, while the other branch uses funSQLAjustaData.
        If parOperadorCondicao = "<" Then
            C1 &= " <= CAST(#" & parDtCompetenciaGeracao & "# AS DATETIME)"
        Else
            C1 &= parOperadorCondicao & funSQLAjustaData(parDtCompetenciaGeracao)
        End If
        C1 &= "                               ) AS Historicorescisao"
        C1 &= "                      ON Historicorescisao.Cdmatricula = Fichafinanceira.Cdmatricula"
        C1 &= "                         AND Historicorescisao.Sqcontrato = Fichafinanceira.Sqcontrato"
        C1 &= "                    INNER JOIN (SELECT"
        C1 &= "                                  *"
        C1 &= "                                FROM"
        C1 &= "                                  Historico_rescisao_comp"
        C1 &= "                                WHERE  Fl_pagto_movimentacao_v3 = 0 and IN_OPCAO_CALCULO <> 4 "
        C1 &= "                               ) AS Historico_rescisao_comp"
        ' The flag is filtered to 0 above, so each CASE takes its ELSE branch: the year and month
        ' of the termination date must equal those of the ficha competence.
        C1 &= "                      ON Historico_rescisao_comp.Cd_matricula = Fichafinanceira.Cdmatricula"
        C1 &= "                         AND Historico_rescisao_comp.Sq_contrato = Fichafinanceira.Sqcontrato"
        C1 &= "                      AND CASE"
        C1 &= "                          WHEN Historico_rescisao_comp.fl_pagto_movimentacao_v3 = -1 THEN historico_rescisao_comp.nr_ano_competencia"
        C1 &= "                          ELSE Year(historicorescisao.dtrescisao)"
        C1 &= "                         END = Year (fichafinanceira.dtcompetencia)"
        C1 &= "                      AND CASE"
        C1 &= "                          WHEN historico_rescisao_comp.fl_pagto_movimentacao_v3 = -1 THEN historico_rescisao_comp.nr_mes_competencia"
        C1 &= "                          ELSE Month(historicorescisao.dtrescisao)"
        C1 &= "                         END = Month (fichafinanceira.dtcompetencia)"
        C1 &= "                  WHERE  Fichafinanceira.Sqhabilitacao > 0"
        ' With the flag fixed to 0, this requires calculation type 1 for the termination rows.
        C1 &= "                     AND Fichafinanceira.Tpcalculo = case when historico_rescisao_comp.fl_pagto_movimentacao_v3 = -1 then 2 else 1 end"
        ' A registration and contract only qualify if they have at least one movement with
        ' tpRegistro 30 anywhere.
        C1 &= "                           AND exists ("
        C1 &= "                           SELECT Sefipmovimento.Pkid,"
        C1 &= "                           Sefipmovimento.Cdmatricula,"
        C1 &= "                           Sefipmovimento.Sqcontrato,"
        C1 &= "                           SEFIPMOVIMENTO.FK_SEFIP_HISTORICO_COMPETENCIA"
        C1 &= "                           FROM   Sefipmovimento AS SEFIPMovimento"
        C1 &= "                           Where tpRegistro = 30"
        C1 &= "                           and SEFIPMOVIMENTO.Cdmatricula =   Fichafinanceira.cdMatricula"
        C1 &= "                           and SEFIPMOVIMENTO.Sqcontrato =  FICHAFINANCEIRA.sqContrato"
        C1 &= "                           )"
        C1 &= "                 ) AS Fichafinanceiramatricula"
        ' GROUP BY on all five columns reduces the result to one row per registration, contract,
        ' type, habilitation and competence.
        C1 &= "               GROUP BY"
        C1 &= "                FichafinanceiraMatricula.Cdmatricula,"
        C1 &= "                FichafinanceiraMatricula.Sqcontrato,"
        C1 &= "                FichafinanceiraMatricula.Tpcalculo,"
        C1 &= "                FichafinanceiraMatricula.Sqhabilitacao,"
        C1 &= "                FichafinanceiraMatricula.Dtcompetencia"
        C1 &= "   ) AS Matriculacalculocomplementar "

        ' Each calculation row is attached to the open SEFIP competence of the same year and
        ' month.
        C1 &= "    ON"
        C1 &= "            YEAR(Matriculacalculocomplementar.dtCompetencia)= SEFIP_HISTORICO_COMPETENCIA.NR_ANO_COMPETENCIA "
        C1 &= "        AND MONTH(Matriculacalculocomplementar.dtCompetencia)= SEFIP_HISTORICO_COMPETENCIA.NR_MES_COMPETENCIA "

        C1 &= " LEFT JOIN "
        C1 &= "   (SELECT"
        C1 &= "      Sefipmovimento.Pkid,"
        C1 &= "      Sefipmovimento.Cdmatricula,"
        C1 &= "      Sefipmovimento.Sqcontrato, "
        C1 &= "      sefipmovimento.FK_SEFIP_HISTORICO_COMPETENCIA "
        C1 &= "    FROM"
        C1 &= "      " & strNmBanco & ".dbo.Sefipmovimento as SEFIPMovimento "
        C1 &= "    WHERE  Tpregistro = 30"
        C1 &= "   ) AS Sefipmovimento "
        C1 &= "   ON "
        C1 &= "       Sefipmovimento.FK_SEFIP_HISTORICO_COMPETENCIA = SEFIP_HISTORICO_COMPETENCIA.PKID "
        C1 &= " "

        ' Requiring the movement's registration and contract to match discards rows where the LEFT
        ' JOIN found no movement for that employee.
        C1 &= " WHERE  "
        C1 &= "       Sefipmovimento.Cdmatricula = Matriculacalculocomplementar.Cdmatricula "
        C1 &= "   AND Sefipmovimento.Sqcontrato = Matriculacalculocomplementar.Sqcontrato "
        C1 &= "   AND ( "

        ' Excludes rows already recorded in Sefip_historico_competencia_ficha_comp for an open,
        ' updated competence of this company with the same calculation type. For type 10, the
        ' company's SQ_HABILITACAO_FOLHA_COMPLEMENTAR must equal the row's sqHabilitacao; for
        ' other types, the stored SQ_HABILITACAO must be 1, matching the fixed 1 given to the
        ' termination rows.
        C1 &= "            NOT EXISTS (SELECT"
        C1 &= "                      Sefipmovimento.Cdmatricula,"
        C1 &= "                      Sefipmovimento.Sqcontrato,"
        C1 &= "                      Sefip_historico_competencia_ficha_comp.Tp_calculo,"
        C1 &= "                      Sefip_historico_competencia_ficha_comp.Sq_habilitacao"
        C1 &= "                    FROM"
        C1 &= "                      " & strNmBanco & ".dbo.Sefip_historico_competencia_ficha_comp AS Sefip_historico_competencia_ficha_comp"
        C1 &= "                    "
        C1 &= "                      INNER JOIN " & strNmBanco & ".dbo.Sefipmovimento AS Sefipmovimento "
        C1 &= "                        ON Sefipmovimento.Pkid = Sefip_historico_competencia_ficha_comp.Fk_sefipmovimento"
        C1 &= "                      INNER JOIN (SELECT"
        C1 &= "                                    *"
        C1 &= "                                  FROM"
        C1 &= "                                    " & strNmBanco & ".dbo.Sefip_historico_competencia "
        C1 &= "                                  WHERE FL_SITUACAO = 0 "
        C1 &= "                                    AND dt_atualizacao is not null"
        C1 &= "                                  ) AS Sefip_historico_competencia"
        C1 &= "                        ON Sefip_historico_competencia.Pkid = Sefipmovimento.Fk_sefip_historico_competencia"
        C1 &= "                    "
        C1 &= "                      INNER JOIN (SELECT"
        C1 &= "                                    *"
        C1 &= "                                  FROM"
        C1 &= "                                    " & strNmBanco & ".dbo.Sefip_historico_competencia_empresa"
        C1 &= "                                  WHERE  Cd_empresa = " & glbCdEmpresa
        C1 &= "                                 ) AS Sefip_historico_competencia_empresa"
        C1 &= "                        ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
        C1 &= "                           AND Sefip_historico_competencia_empresa.Pkid = Sefipmovimento.Fk_sefip_historico_competencia_empresa"
        C1 &= "                    "
        C1 &= "                    WHERE  Sefipmovimento.Cdmatricula = Matriculacalculocomplementar.Cdmatricula"
        C1 &= "                       AND Sefipmovimento.Sqcontrato = Matriculacalculocomplementar.Sqcontrato"
        C1 &= "                       AND Sefip_historico_competencia.Nr_ano_competencia = Year (Matriculacalculocomplementar.Dtcompetencia)"
        C1 &= "                       AND Sefip_historico_competencia.Nr_mes_competencia = Month (Matriculacalculocomplementar.Dtcompetencia)"
        C1 &= "                       AND Sefip_historico_competencia_ficha_comp.Tp_calculo = Matriculacalculocomplementar.Tpcalculo"
        C1 &= "                       AND CASE WHEN Sefip_historico_competencia_ficha_comp.Tp_calculo = " & 10
        C1 &= "                           THEN Sefip_historico_competencia_empresa.SQ_HABILITACAO_FOLHA_COMPLEMENTAR "
        C1 &= "                           ELSE Sefip_historico_competencia_ficha_comp.SQ_HABILITACAO "
        C1 &= "                           END = "
        C1 &= "                           CASE WHEN Matriculacalculocomplementar.Tpcalculo = " & 10
        C1 &= "                           THEN Matriculacalculocomplementar.sqHabilitacao "
        C1 &= "                           ELSE 1 "
        C1 &= "                           END "
        C1 &= "                    ) "
        ' Keeps only employees whose employment bond has CdCategoriaTrabalhador above 0 and an
        ' INSS type of C, 1, T or 2 or an FGTS type other than N. The employee must also have no
        ' termination date or one after the generation date, together with the Tpcalculo = 10
        ' condition as written.
        C1 &= "      AND EXISTS (SELECT  F.cdVinculoEmpregaticio "
        C1 &= "      FROM FUNCIONARIO F"
        C1 &= "      INNER JOIN VINCULOEMPREGATICIO VE ON (F.CDVINCULOEMPREGATICIO = VE.CDVINCULOEMPREGATICIO)"
        C1 &= "      WHERE F.cdMatricula = Matriculacalculocomplementar.cdmatricula and f.sqcontrato = Matriculacalculocomplementar.sqcontrato "
        C1 &= "      AND VE.CdCategoriaTrabalhador > 0"
        C1 &= "      AND (VE.tpINSS = 'C'"
        C1 &= "      OR  VE.tpINSS = '1'"
        C1 &= "      OR  VE.tpINSS = 'T'"
        C1 &= "      OR  VE.tpINSS = '2'"
        C1 &= "      OR  VE.TpFgts <> 'N')   "
        C1 &= "     AND  ((F.dtRescisao >  " & funSQLAjustaData(parDtCompetenciaGeracao) & " OR dtrescisao IS NULL) and Tpcalculo = 10)"
        C1 &= "      ))"

        ' C1 is wrapped three times. Rows are dropped when their movement id appears where the
        ' same registration, contract, competence and type is linked to two different movements.
        ' For example, if one key is found with movements 5 and 8, both 5 and 8 are excluded,
        ' while a key found only with movement 3 stays.
        C1 = " Select * from" & _
             " ( " & _
                C1 & _
             " ) as temp" & _
             " where temp.FK_SEFIPmOVIMENTO not in (" & _
             "       SELECT teste.FK_SEFIPmOVIMENTO FROM ( " & _
                     C1 & _
                     "        ) AS TESTE " & _
             "        Inner Join " & _
             " ( " & _
                     C1 & _
             "       ) as t2" & _
             " ON  (teste.CDMATRICULA = t2.CDMATRICULA AND teste.SQCONTRATO = t2.SQCONTRATO" & _
             "                AND teste.DTCOMPETENCIA = t2.DTCOMPETENCIA" & _
             "                   AND teste.TPCALCULO = t2.TPCALCULO  )" & _
             " Where teste.FK_SEFIPMOVIMENTO <> t2.FK_SEFIPMOVIMENTO" & _
             " )"

        ' Clears the buffer before CarregaSQL_GPEmpresa fills it with the query rows.
        objContainer.DeleteAll()

        'Seleciona as matrículas com Cálculos Complementares já efetuados na empresa/competência
        Call CarregaSQL_GPEmpresa(C1, objContainer)
        ' Rows are copied into the typed container only when the query returned something;
        ' otherwise con stays empty.
        If objContainer.Count > 0 Then
            con.LoadFromContainer(objContainer, "", True)
        End If

        funMatriculasCompSemRetificacao = con
        objContainer = Nothing

        ' Puts back the connection saved at the start.
        glbDatabaseEmpresaODBC = DBAux

        ' Closes the wait window that was opened before the query was built.
        Call InstanciaProgressoDestroi()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Function

' After the message, execution falls through to End Function, so the caller gets whatever result
' was assigned before the error.
Abort:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

    End Function
    ''' <summary>
    ''' Verifica se existe Parâmetro Para a Virada sendo esta Interrompida.
    ''' </summary>
    Private Function VerficaViradaMensalIncompleta() As Boolean
        ' Returns True only when the company's dtFolha has no calculation type 9 row in
        ' FichaFinanceira and the first SegurancaVerba row has inPontoInterrupcao 9999 and
        ' inViradaOk -1. In addition, dtFolha's year-month must be later than dtInicioCalculo's. A
        ' failed query or an empty Empresa table leaves the result False.
        VerficaViradaMensalIncompleta = False
        Dim strSQL As New StringBuilder
        strSQL.Append("Select dtFolha from Empresa")
        Dim _rstDtCompetenciaGeracao As DAORecordset
        Dim _rstParametrosVirada As DAORecordset
        Dim _rstVerificaViradaRealizada As DAORecordset
        If supConsultaSQL(strSQL.ToString, 0, glbDatabaseEmpresaODBC, _rstDtCompetenciaGeracao) Then
            If _rstDtCompetenciaGeracao.EOF Then
                _rstDtCompetenciaGeracao.Close()
            Else
                ' If a calculation type 9 row already exists for the current dtFolha, the function
                ' stays False.
                If supConsultaSQL("Select top 1 dtCompetencia From FichaFinanceira Where tpCalculo = 9 and dtCompetencia = #" & _rstDtCompetenciaGeracao("dtFolha").Value & "#", 0, glbDatabaseEmpresaODBC, _rstVerificaViradaRealizada) Then
                    If Not _rstVerificaViradaRealizada.EOF Then
                        _rstVerificaViradaRealizada.Close()
                        _rstDtCompetenciaGeracao.Close()
                    Else
                        'Se existir algum parâmetro de interrupção
                        If supConsultaSQL("Select * From SegurancaVerba", 0, glbDatabaseEmpresaODBC, _rstParametrosVirada) Then
                            If Not _rstParametrosVirada.EOF Then
                                ' Both dates are formatted as fixed six-digit yyyymm strings, so a
                                ' plain string comparison follows calendar order; a later year
                                ' with month 01 still sorts after an earlier year with month 12,
                                ' because the year digits come first.
                                If _rstParametrosVirada("inPontoInterrupcao").Value = 9999 AndAlso _rstParametrosVirada("inViradaOk").Value = -1 AndAlso VB6Methods.Format6(_rstDtCompetenciaGeracao("dtFolha").Value, "yyyymm", 0, 0) > VB6Methods.Format6(_rstParametrosVirada("dtInicioCalculo").Value, "yyyymm", 0, 0) Then
                                    VerficaViradaMensalIncompleta = True
                                End If
                            End If
                            _rstParametrosVirada.Close()
                            _rstVerificaViradaRealizada.Close()
                            _rstDtCompetenciaGeracao.Close()
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies calculation type 10 rows for the given habilitation sequence and competence from
    ''' MOVIMENTOVARIAVEL into MOVIMENTOVARIAVEL_Historico, then deletes them from
    ''' MovimentoVariavel. If the copy fails, the method exits before the delete, so the rows stay
    ''' in place.
    ''' </summary>
    Private Sub subSalvaMovimentoVariavel_ViradaFolhaComplementar(pardtCompetencia As String, parNrSequencia As Short)
        Try
            ' The INSERT has no target column list, so the history table's columns must be in the
            ' same order as the twelve selected here.
            glbSQL = " insert into MOVIMENTOVARIAVEL_Historico"
            glbSQL = glbSQL & " SELECT "
            glbSQL = glbSQL & "    CdMatricula,"
            glbSQL = glbSQL & "    SqContrato,"
            glbSQL = glbSQL & "    TpCalculo,"
            glbSQL = glbSQL & "    sqHabilitacao,"
            glbSQL = glbSQL & "    SqIntegracao,"
            glbSQL = glbSQL & "    CdVerba,"
            glbSQL = glbSQL & "    InRetificacao,"
            glbSQL = glbSQL & "    SqMovimento,"
            glbSQL = glbSQL & "    DtCompetencia,"
            glbSQL = glbSQL & "    VlMovimento,"
            glbSQL = glbSQL & "    nrCPF,"
            glbSQL = glbSQL & "    nrMesesAcumulados"
            glbSQL = glbSQL & " FROM MOVIMENTOVARIAVEL"
            ' Rows whose nine-column key already exists in the history table are skipped, so
            ' running this again for the same competence does not insert duplicates.
            glbSQL = glbSQL & " where not exists(Select MOVIMENTOVARIAVEL_Historico.cdMatricula from MOVIMENTOVARIAVEL_Historico"
            glbSQL = glbSQL & "                   where MOVIMENTOVARIAVEL_Historico.cdMatricula = MOVIMENTOVARIAVEL.cdMatricula"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.SqContrato = MOVIMENTOVARIAVEL.SqContrato"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.TpCalculo = MOVIMENTOVARIAVEL.TpCalculo"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.sqHabilitacao = MOVIMENTOVARIAVEL.sqHabilitacao"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.SqIntegracao = MOVIMENTOVARIAVEL.SqIntegracao"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.CdVerba = MOVIMENTOVARIAVEL.CdVerba"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.InRetificacao = MOVIMENTOVARIAVEL.InRetificacao"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.SqMovimento = MOVIMENTOVARIAVEL.SqMovimento"
            glbSQL = glbSQL & "                   and   MOVIMENTOVARIAVEL_Historico.DtCompetencia = MOVIMENTOVARIAVEL.DtCompetencia)"
            ' pardtCompetencia is a string formatted into a #month/day/year# literal; Val turns
            ' the sequence into its numeric text.
            glbSQL = glbSQL & " AND DTCOMPETENCIA = #" & VB6Methods.Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " AND TPCALCULO = 10 "
            glbSQL = glbSQL & " AND SQHABILITACAO = " & Val(parNrSequencia)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Usuario, glbPlataforma) Then Exit Sub
            'Deleta dados arquivados
            glbSQL = "DELETE * FROM MovimentoVariavel"
            ' The delete uses the same type, sequence and competence filters as the copy, so it
            ' removes exactly the set that was just archived or was already in the history table.
            glbSQL = glbSQL & " WHERE MovimentoVariavel.tpCalculo = 10"
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(parNrSequencia)
            glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia =#" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Usuario, _
                                      glbPlataforma) Then Exit Sub
        Catch ex As Exception
            ' Errors are passed to supTrataErro with the VB Err object rather than the caught
            ' exception.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The PROCESSOVIRADAMENSAL table acts as a lock: if it exists, the host it names is shown and
    ''' the application exits. Otherwise this method creates the table and records the current
    ''' station. If another station creates the table between the check and the CREATE, the CREATE
    ''' fails and an exception is raised.
    ''' </summary>
    Private Sub InformarProcessoDeViradaMensal()
        Try
            If VerificarProcessoViradaMensalEmAndamento() Then
                supMsgBox(String.Format("A virada mensal já está sendo executada pela estação {0}. O sistema será finalizado.", ObterEstacaoExecutandoViradaMensal()),
                          MsgBoxStyle.Exclamation, "")
                VB6Methods.ApplicationExit6()
            End If

            If Not supExecutaSQL("CREATE TABLE PROCESSOVIRADAMENSAL(HOST VARCHAR(256), PID INTEGER, DATA DATETIME)", 640, glbDataBaseODBC) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            ' The host is taken from sysprocesses for the current session (@@spid), and the .NET
            ' process id and the server time are stored with it. A session with an empty hostname
            ' inserts no row.
            If Not supExecutaSQL(String.Format("INSERT INTO PROCESSOVIRADAMENSAL(HOST, PID, DATA) SELECT hostname, {0}, GETDATE() FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)", Process.GetCurrentProcess.Id), 640, glbDataBaseODBC) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            ' Rethrows unchanged, so the caller handles every failure.
            Throw
        End Try
    End Sub

    Private Function VerificarProcessoViradaMensalEmAndamento() As Boolean
        Try
            ' Only the table's existence on the ConexaoGPG connection is checked, not its
            ' contents.
            Return DBUtils.ExisteTabela("PROCESSOVIRADAMENSAL", ConnectionFactory.ConexoesGP.ConexaoGPG)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function ObterEstacaoExecutandoViradaMensal() As String
        Try
            ' This is called only after the table is found; if the table is empty, FirstOrDefault
            ' returns Nothing and reading Host raises an exception, which is rethrown.
            Return DBUtils.ExecutarSQL.Query(Of ProcessoViradaMensalModel)("SELECT HOST FROM PROCESSOVIRADAMENSAL", ConnectionFactory.ConexoesGP.ConexaoGPG).FirstOrDefault.Host
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lists unconfirmed retroactive calculations for the competence in glbDtRef and writes one
    ''' line per registration and contract to file number 1. glbErro is set to True for each one and
    ''' never reset here, so a caller sees True if any pending row exists.
    ''' </summary>
    Private Sub ValidarCalculoRetroativo()
        Dim rstTeste As DAORecordset
        Try
            ' The competence is passed as a quoted yyyy-mm-dd string, unlike the #...# literals
            ' used elsewhere in this class.
            If Not supCreateRecordset($"SELECT cdMatricula, sqContrato FROM CALCULO_RETRO_FUNCIONARIO WHERE CalculoConfirmado = 0 and dtCompetencia ='{VB6Methods.Format6(glbDtRef, "yyyy-mm-dd", 0, 0)}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Usuario, glbPlataforma, rstTeste) Then Throw New Exception(glbMensagemErroODBC)

            While Not rstTeste.EOF
                VB6FileMethods.FilePrintLine6(1, rstTeste("cdMatricula").Value & "/" & rstTeste("Sqcontrato").Value & " Há Cálculo Salarial Retroativo Pendente de confirmação.")
                glbErro = True

                rstTeste.MoveNext()
            End While
        Catch ex As Exception
            Throw
        Finally
            ' The null-conditional close covers the case where the query failed before rstTeste
            ' was assigned.
            rstTeste?.Close()
        End Try
    End Sub

End Class
