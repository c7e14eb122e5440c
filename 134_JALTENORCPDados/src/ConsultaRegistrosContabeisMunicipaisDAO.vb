' Builds SQL text for the municipal accounting-record event and runs it through supConsultaSQL and
' supValorSQL against several ODBC connections. RetornaListaEvento runs the main query from
' RetornaSQLRegistrosContabeisMunicipais, which nests the month subquery from
' RetornaMesRegistroContabilMunicipal and shared fragments from ConsultasComunsDAO, and turns each
' row into an Evento. RetornaInfoRegistrosContabeisMunicipais gathers six row counts for one
' month, each from its own private query bounded by that month of glbExercicio. A unit value of
' 9999 switches many filters from one unit to every unit with idPrestacaoContas = 1. Prefix,
' exercise year and connections come from globals.
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum
Imports Torravo.CP

''' <summary>
''' Has no fields, so each call builds and runs its own queries from the arguments and the global
''' settings alone.
''' </summary>
Public Class ConsultaRegistrosContabeisMunicipaisDAO

    ''' <summary>
    ''' Retorna os dados de registros contábeis municipais:
    ''' 2. Dívida Fundada, Registro contábil do mês;
    ''' 3. Lançamento contábil no plano único, registro contábil noo mês;
    ''' 5. Saldos bancários, registro contábil final do mês de dezembro de cada exercício; e
    ''' 6. Conciliação bancária, registro contábil final do mês de dezembro de cada exercício.
    ''' </summary>
    ''' <param name="filtros">Filtros da coleta de dados</param>
    Public Function RetornaListaEvento(filtros As FiltroEsfinge) As List(Of Evento)
        ' rs is handed to supConsultaSQL, which must fill it before it is loaded into the
        ' container below.
        Dim rs As DAORecordset = Nothing
        Dim cnt As clsContainer
        Dim listaEventos As List(Of Evento) = New List(Of Evento)

        ' A failed query gives Nothing, not an empty list, so callers must tell failure (Nothing)
        ' apart from a query with no rows (an empty list).
        If Not supConsultaSQL(RetornaSQLRegistrosContabeisMunicipais(filtros), 512, glbDataBaseIAODBC, rs) Then
            Return Nothing
        Else

            cnt = New clsContainer
            ' From here on rows are read through the container, whose EOF and MoveNext drive the
            ' loop.
            cnt.LoadFromRecordset(rs)

            While Not cnt.EOF
                ' Each row becomes one Evento through the shared RetornaEvento, tagged with the
                ' EL_RegistroContabilMunicipal subject and the unit in filtros.UG; the columns it
                ' reads are the ones RetornaSQLComumEventos put into the main query.
                listaEventos.Add(ConsultasComunsDAO.RetornaEvento(cnt, ESfingeConstantes.enuAssuntoTCE.EL_RegistroContabilMunicipal, filtros.UG))
                ' Without MoveNext the container would never reach EOF and the loop would not end.
                cnt.MoveNext()
            End While

            Return listaEventos
        End If

    End Function


    ''' <summary>
    ''' Builds the result through the function name and fills one count per record type for month
    ''' parMesRegistroContabil of glbExercicio; each count comes from a separate query.
    ''' </summary>
    Public Function RetornaInfoRegistrosContabeisMunicipais(filtros As FiltroEsfinge, parMesRegistroContabil As Int32) As ESfingeInfoRegistrosContabeisMunicipais

        RetornaInfoRegistrosContabeisMunicipais = New ESfingeInfoRegistrosContabeisMunicipais
        RetornaInfoRegistrosContabeisMunicipais.QtdContaBancaria = RetornaQtdRegContaBancaria(filtros, parMesRegistroContabil)
        ' The debt count takes no filters: its query keeps only units with idPrestacaoContas = 1
        ' and runs on glbDataBasePAODBC, while the other counts use glbDatabaseMvtoODBC.
        RetornaInfoRegistrosContabeisMunicipais.QtdDivida = RetornaQtdRegDivida(parMesRegistroContabil)
        RetornaInfoRegistrosContabeisMunicipais.QtdLancamentoContabil = RetornaQtdRegLancamentoContabilPlanoUnico(filtros, parMesRegistroContabil)
        RetornaInfoRegistrosContabeisMunicipais.QtdAplicacaoFinanceira = RetornaQtdAplicacaoFinanceiraPlanoUnico(filtros, parMesRegistroContabil)
        ' This count and the next are 0 for any month other than 12, with no query run.
        RetornaInfoRegistrosContabeisMunicipais.QtdSaldosBancarios = RetornaQtdSaldosBancarios(filtros, parMesRegistroContabil)
        RetornaInfoRegistrosContabeisMunicipais.QtdConciliacaoBancaria = RetornaQtdConciliacaoBancaria(filtros, parMesRegistroContabil)

    End Function


    ''' <summary>
    ''' The query returns one row per distinct combination of year, month, unit and common event
    ''' columns, so a period covering January to March with movement in each month gives rows for
    ''' months 1, 2 and 3 when the common columns agree. The conditions appended after the shared
    ''' WHERE fragment start with AND, so that fragment has to supply the WHERE keyword.
    ''' </summary>
    Private Function RetornaSQLRegistrosContabeisMunicipais(filtros As FiltroEsfinge) As String

        ' The first piece is cast to AutoStringBuilder so the rest of the & chain builds on it,
        ' and ToString at the end gives the SQL text. The unit test at the end keeps rows of the
        ' given unit, and when filtros.UG is 9999 it also keeps every unit with idPrestacaoContas
        ' = 1.
        Return (CType("        SELECT DISTINCT year(dtMovimento)      AnoRegistroContabil ", AutoStringBuilder) &
                "                       ,month(dtMovimento)    MesRegistroContabil " &
                String.Format("                      ,{0}          cdUnidadeGestora ", filtros.UG) &
                "                      , " &
                ConsultasComunsDAO.RetornaSQLComumEventos() &
                String.Format("       FROM {0}CPE{1}.dbo.DATAVIEW_SALDO_CONTA_CONTABIL DSCC ", glbPrefixoSql, glbExercicio) &
                String.Format(" INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ", glbPrefixoSql, glbExercicio) &
                "          ON UG.cdUnidadeGestora = DSCC.cdUnidadeGestora " &
                "   LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA " &
                String.Format("         ON ULTOCORRENCIA.ANO_REGISTRO_CONTABIL = {0} ", glbExercicio) &
                String.Format("        AND ULTOCORRENCIA.MES_REGISTRO_CONTABIL IN ({0}) ", RetornaMesRegistroContabilMunicipal(filtros)) &
                ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.EL_RegistroContabilMunicipal) &
                String.Format("        And DSCC.dtMovimento BETWEEN {0} AND {1}", clsSQL.DataToSQL(filtros.DataInicial), clsSQL.DataToSQL(filtros.DataFinal)) &
                String.Format("        AND (DSCC.cdUnidadeGestora = {0} OR (9999 = {1} AND UG.idPrestacaoContas = 1)) ", filtros.UG, filtros.UG)).ToString()

    End Function


    ''' <summary>
    ''' Counts joined rows of accounting accounts and current accounts whose dtAlteracao falls
    ''' inside the month and whose idSituacao is 0; an account with several current accounts or
    ''' matching funding sources counts once per pair. When filtros.UG is 9999 the first CASE passes
    ''' any row with a non-null cdUgVinculada and the second keeps only idPrestacaoContas = 1. The
    ''' alias nrRegistros must match the column name handed to supValorSQL, which reads the single
    ''' value back.
    ''' </summary>
    Private Function RetornaQtdRegContaBancaria(filtros As FiltroEsfinge, parMesRegistroContabil As Integer) As Int32

        Return supValorSQL(String.Format("  SELECT COUNT(0) nrRegistros" & vbCrLf &
                                         "                       FROM DATAVIEW_CONTA_CONTABIL DVCC" & vbCrLf &
                                         "                 INNER JOIN DATAVIEW_CONTA_CORRENTE DVCR" & vbCrLf &
                                         "                         ON DVCC.cdContaContabil = DVCR.cdContaContabil" & vbCrLf &
                                         "                 INNER JOIN QUERYFonteRecurso QF" & vbCrLf &
                                         "                         ON QF.cdFonteRecurso = DVCC.cdFonteRecurso " & vbCrLf &
                                         "                 INNER JOIN UnidadeGestora UG " & vbCrLf &
                                         "                         ON UG.cdUnidadeGestora = DVCC.cdUnidadeGestora " & vbCrLf &
                                         "                      WHERE DVCC.cdUgVinculada IN (CASE WHEN 9999 = {0} THEN DVCC.cdUgVinculada ELSE 9999 END, 9999)" & vbCrLf &
                                         "                        AND idPrestacaoContas = CASE WHEN 9999 = {1} THEN 1 ELSE idPrestacaoContas END" & vbCrLf &
                                         "                        AND DVCC.dtAlteracao  BETWEEN {2} AND {3}" & vbCrLf &
                                         "                        AND DVCC.idSituacao = 0 ",
                                          filtros.UG,
                                          filtros.UG,
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterPrimeiroDiaMes(parMesRegistroContabil, glbExercicio)),
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))), 512, glbDatabaseMvtoODBC, "nrRegistros")

    End Function


    ''' <summary>
    ''' Counts funded-debt rows whose contract was signed inside the month, joined to the unit table
    ''' of the exercise database, built as prefix plus CPE plus glbExercicio, through
    ''' cdGrupoUnidadeGestora. Rows with idOrigemDivida 3 are left out. Tables without a database
    ''' prefix resolve in the default database of glbDataBasePAODBC.
    ''' </summary>
    Private Function RetornaQtdRegDivida(parMesRegistroContabil As Integer) As Int32

        Return supValorSQL(String.Format("  SELECT COUNT(0) nrRegistros" & vbCrLf &
                                         "                       FROM PPADIVIDAFUNDADA DF" & vbCrLf &
                                         "	             INNER JOIN {0}CPE{1}.DBO.UnidadeGestora UG" & vbCrLf &
                                         "			             ON DF.cdGrupoUnidadeGestora = UG.cdUnidadeGestora" & vbCrLf &
                                         "                      WHERE idPrestacaoContas = 1" & vbCrLf &
                                         "	                    AND dtAssinaturaContrato BETWEEN {2} AND {3}" & vbCrLf &
                                         "	                    AND idOrigemDivida <> 3",
                                          glbPrefixoSql,
                                          glbExercicio,
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterPrimeiroDiaMes(parMesRegistroContabil, glbExercicio)),
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))), 512, glbDataBasePAODBC, "nrRegistros")

    End Function


    ''' <summary>
    ''' Counts balance movements of the month; the LEFT JOINs drop no rows but can raise the count
    ''' when a joined side has several matches for one movement. The month bounds are passed three
    ''' times, to the current-account function, to the movementcc_tce subquery and to the main
    ''' filter, so the argument order must stay aligned with placeholders {0} to {7}. When
    ''' filtros.UG is 9999 every unit passes the unit CASE and only idPrestacaoContas = 1 is kept.
    ''' </summary>
    Private Function RetornaQtdRegLancamentoContabilPlanoUnico(filtros As FiltroEsfinge, parMesRegistroContabil As Integer) As Int32

        Return supValorSQL(String.Format("  SELECT Count(0) nrRegistros" & vbCrLf &
                                         "                       FROM DATAVIEW_SALDO_CONTA_CONTABIL DVSCC" & vbCrLf &
                                         "                 INNER JOIN UnidadeGestora UG" & vbCrLf &
                                         "                         ON UG.cdUnidadeGestora = DVSCC.cdUnidadeGestora" & vbCrLf &
                                         "                  LEFT JOIN QueryHistoricoPadrao QP" & vbCrLf &
                                         "                         ON DVSCC.cdHistoricoPadrao = QP.cdHistoricoPadrao" & vbCrLf &
                                         "                  LEFT JOIN ComplementoHistorico CH" & vbCrLf &
                                         "                         ON DVSCC.cdUnidadeGestora = CH.cdUnidadeGestora" & vbCrLf &
                                         "                        AND DVSCC.nrComplHistorico = CH.nrComplHistorico" & vbCrLf &
                                         "                  LEFT JOIN dbo.fc_ContaCorrente_SC_2014 ({0}, {1})  TabContaCorrente" & vbCrLf &
                                         "                         ON DVSCC.cdUnidadeGestora = TabContaCorrente.cdUnidadeGestora" & vbCrLf &
                                         "                        AND DVSCC.nrSequencia = TabContaCorrente.nrSequencia" & vbCrLf &
                                         "                  LEFT JOIN (SELECT MV.cdUnidadeGestora" & vbCrLf &
                                         "				                   ,MV.nrSequencia" & vbCrLf &
                                         "				                   ,MV.nrSequenciaCC_TCE" & vbCrLf &
                                         "                               FROM movimentocc_tce MV " & vbCrLf &
                                         "							  WHERE MV.dtMovimento BETWEEN {2} AND {3}" & vbCrLf &
                                         "							    AND MV.vlMovimento <> 0" & vbCrLf &
                                         "                            ) MVTCE" & vbCrLf &
                                         "                         ON TabContaCorrente.cdUnidadeGestora = MVTCE.cdUnidadeGestora" & vbCrLf &
                                         "                        AND TabContaCorrente.nrSequencia = MVTCE.nrSequencia" & vbCrLf &
                                         "                        AND MVTCE.nrSequenciaCC_TCE = TabContaCorrente.nrSequenciaCC_TCE" & vbCrLf &
                                         "                  LEFT JOIN (SELECT TC.CDCONTACONTABIL" & vbCrLf &
                                         "		                            ,CC.idIndicadorSuperavit FROM NIVEISTCE TC" & vbCrLf &
                                         "		                  LEFT JOIN DATAVIEW_CONTA_CONTABIL CC " & vbCrLf &
                                         "				                 ON CC.CDNIVELCONTABIL = TC.CDNIVELCONTABIL" & vbCrLf &
                                         "	                         ) NIVELTCE" & vbCrLf &
                                         "	                     ON NIVELTCE.CDCONTACONTABIL = DVSCC.cdContaContabil AND YEAR(DVSCC.DTMOVIMENTO) >= '2015'" & vbCrLf &
                                         "                      WHERE UG.cdUnidadeGestora = CASE " & vbCrLf &
                                         "			                                         WHEN 9999 = {4} THEN UG.cdUnidadeGestora " & vbCrLf &
                                         "											         ELSE 9999 " & vbCrLf &
                                         "										          END" & vbCrLf &
                                         "                        AND idPrestacaoContas = CASE " & vbCrLf &
                                         "			                                        WHEN 9999 = {5} THEN 1 " & vbCrLf &
                                         "									                ELSE idPrestacaoContas " & vbCrLf &
                                         "										        END" & vbCrLf &
                                         "                        AND DVSCC.dtMovimento BETWEEN {6} AND {7} ",
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterPrimeiroDiaMes(parMesRegistroContabil, glbExercicio)),
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio)),
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterPrimeiroDiaMes(parMesRegistroContabil, glbExercicio)),
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio)),
                                          filtros.UG,
                                          filtros.UG,
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterPrimeiroDiaMes(parMesRegistroContabil, glbExercicio)),
                                          clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))),
                                          512, glbDatabaseMvtoODBC, "nrRegistros")

    End Function


    ''' <summary>
    ''' Counts revenue movements of the month that match rows of RelLrfRclAnalitica with idTipo 3
    ''' and cdConta 1. The join strips trailing zeros from cdNivel and compares it with a prefix of
    ''' the same length of the revenue nature code without dots: cdNivel 1325000000 becomes 1325,
    ''' and a nature code 1.3.2.5.01.00 becomes 13250100, whose first four characters 1325 match.
    ''' Joins to current accounts can count a movement more than once.
    ''' </summary>
    Private Function RetornaQtdAplicacaoFinanceiraPlanoUnico(filtros As FiltroEsfinge, parMesRegistroContabil As Integer) As Int32

        Return supValorSQL(String.Format(" SELECT COUNT(0) nrRegistros" & vbCrLf &
                                         "	                  FROM DATAVIEW_MOVIMENTO DVM" & vbCrLf &
                                         "                INNER JOIN DATAVIEW_RECEITA DVR" & vbCrLf &
                                         "	                    ON DVR.cdReceita = DVM.cdReceita " & vbCrLf &
                                         "	                   AND DVR.cdUnidadeGestora = DVM.cdUnidadeGestora " & vbCrLf &
                                         "                INNER JOIN DATAVIEW_CONTA_CONTABIL DVCC" & vbCrLf &
                                         "	                    ON DVM.cdContaContabil = DVCC.cdContaContabil " & vbCrLf &
                                         "                INNER JOIN UnidadeGestora UG " & vbCrLf &
                                         "	                    ON DVM.cdUnidadeGestora = UG.cdUnidadeGestora " & vbCrLf &
                                         "                INNER JOIN DATAVIEW_CONTA_CORRENTE DVCR" & vbCrLf &
                                         "	                    ON DVCC.cdContaContabil = DVCR.cdContaContabil " & vbCrLf &
                                         "                INNER JOIN RelLrfRclAnalitica" & vbCrLf &
                                         "	                    ON REPLACE(RTRIM(REPLACE(CONVERT(NUMERIC(15),cdNivel),'0',' ')),' ','0') = LEFT(REPLACE(DVR.cdNaturezaReceita,'.','')," & vbCrLf &
                                         "	                       LEN(REPLACE(RTRIM(REPLACE(CONVERT(NUMERIC(15),cdNivel),'0',' ')),' ','0')))" & vbCrLf &
                                         "	                 WHERE UG.cdUnidadeGestora = CASE WHEN 9999 = {0} THEN UG.cdUnidadeGestora ELSE 9999 END" & vbCrLf &
                                         "	                   AND idPrestacaoContas = CASE WHEN 9999 = {1} THEN 1 ELSE idPrestacaoContas END" & vbCrLf &
                                         "	                   AND RelLrfRclAnalitica.idTipo = 3" & vbCrLf &
                                         "	                   AND RelLrfRclAnalitica.cdConta = 1" & vbCrLf &
                                         "	                   AND DVM.dtMovimento BETWEEN {2} AND {3}",
                                         filtros.UG,
                                         filtros.UG,
                                         clsSQL.DataToSQL(ModFuncoesCalendario.FugObterPrimeiroDiaMes(parMesRegistroContabil, glbExercicio)),
                                         clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))), 512, glbDatabaseMvtoODBC, "nrRegistros")

    End Function


    ''' <summary>
    ''' Counts movements of type 500 with a nonzero value dated exactly on the last day of the
    ''' month, with the unit filter from RetornaFiltroWhereUg appended after String.Format so that
    ''' fragment is not formatted.
    ''' </summary>
    Private Function RetornaQtdSaldosBancarios(filtros As FiltroEsfinge, parMesRegistroContabil As Integer) As Int32

        'Saldos bancários, registro contábil final do mês de dezembro de cada exercício

        If Not parMesRegistroContabil = 12 Then
            ' Any month but 12 short-circuits to 0 with no query.
            Return 0
        Else
            ' The date is the last day of the month in glbExercicio, which for month 12 is the end
            ' of the exercise year.
            Return supValorSQL(String.Format(" SELECT count(0) nrRegistros" & vbCrLf &
                                             "                      FROM MOVIMENTO M" & vbCrLf &
                                             "                INNER JOIN DATAVIEW_CONTA_CORRENTE CC" & vbCrLf &
                                             "                        ON CC.cdContaContabil = M.cdContaContabil" & vbCrLf &
                                             "                INNER JOIN UNIDADEGESTORA UG" & vbCrLf &
                                             "                        ON UG.cdUnidadeGestora = M.cdUnidadeGestora" & vbCrLf &
                                             "                     WHERE M.dtMovimento = {0}" & vbCrLf &
                                             "                       AND M.cdTipoMovimento = 500" & vbCrLf &
                                             "                       AND M.vlMovimento <> 0 ",
                                             clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))) & RetornaFiltroWhereUg(filtros.UG), 512,
                                             glbDatabaseMvtoODBC,
                                             "nrRegistros")
        End If

    End Function


    ''' <summary>
    ''' Adds two counts of reconciliation movements up to the last day of the month, one per group
    ''' of movement types.
    ''' </summary>
    Private Function RetornaQtdConciliacaoBancaria(filtros As FiltroEsfinge, parMesRegistroContabil As Integer) As Int32

        'Conciliação bancária, registro contábil final do mês de dezembro de cada exercício.

        If Not parMesRegistroContabil = 12 Then
            ' Any month but 12 short-circuits to 0 with no query.
            Return 0
        Else
            ' UNION ALL keeps both counts even when they are equal; with UNION two equal counts
            ' would collapse into one row and SUM would return half the total. Each branch keeps
            ' types 501/504 (or 502/503) reconciled on day 31 of month 12, or other listed types
            ' that are still unreconciled or were reconciled after that day, and then limits
            ' everything to the final type list. The comma joins act as inner joins, so a movement
            ' is counted once per matching current account. The unit filter is spliced between the
            ' two String.Format parts, each of which formats its own copy of the date into {0}.
            ' The alias nrTotalRegistros must match the name given to supValorSQL.
            Return supValorSQL(" SELECT SUM(nrRegistros) as nrTotalRegistros" & vbCrLf &
                               "                      FROM (SELECT COUNT(0) nrRegistros" & vbCrLf &
                               "                              FROM MOVIMENTO" & vbCrLf &
                               "                                   ,QUERYHISTORICOPADRAO" & vbCrLf &
                               "                                   ,DATAVIEW_CONTA_CORRENTE" & vbCrLf &
                               "                                   ,UNIDADEGESTORA UG" & vbCrLf &
                               "                             WHERE MOVIMENTO.cdContaContabil IN (SELECT DATAVIEW_GRUPO_ASSUNTO.cdContaContabil" & vbCrLf &
                               "                                                                   FROM DATAVIEW_GRUPO_ASSUNTO" & vbCrLf &
                               "                                                                  WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1, 2 ))" & vbCrLf &
                               "                               AND MOVIMENTO.cdHistoricoPadrao = QueryHistoricoPadrao.cdHistoricoPadrao" & vbCrLf &
                               "                               AND DATAVIEW_CONTA_CORRENTE.cdContaContabil = MOVIMENTO.cdContaContabil" & vbCrLf &
                               "                               AND UG.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora " & RetornaFiltroWhereUg(filtros.UG) &
                               String.Format("           AND MOVIMENTO.dtMovimento <= {0}" & vbCrLf &
                                             "                               AND MOVIMENTO.vlMovimento <> 0   " & vbCrLf &
                                             "                               AND ((( MOVIMENTO.cdTipoMovimento IN ( 501, 504 ))" & vbCrLf &
                                             "                                       AND MOVIMENTO.dtDiaConciliacao = 31" & vbCrLf &
                                             "                                       AND MOVIMENTO.dtMesConciliacao = 12 )" & vbCrLf &
                                             "                                        OR (( MOVIMENTO.cdTipoMovimento IN (446, 460, 464, 880, 466, 472, 473 ))                    " & vbCrLf &
                                             "                                              AND (( MOVIMENTO.idMovConciliado = 'S'" & vbCrLf &
                                             "                                                   AND ( MOVIMENTO.dtMesConciliacao > 12" & vbCrLf &
                                             "                                                    OR ( MOVIMENTO.dtMesConciliacao = 12 AND MOVIMENTO.dtDiaConciliacao > 31 )" & vbCrLf &
                                             "                                                   ))" & vbCrLf &
                                             "                                        OR MOVIMENTO.idMovConciliado = 'N' )))" & vbCrLf &
                                             "                               AND MOVIMENTO.cdTipoMovimento IN ( 460, 461, 462, 463," & vbCrLf &
                                             "                                                                  464, 465, 501, 502," & vbCrLf &
                                             "                                                                  503, 504, 880, 881 )" & vbCrLf &
                                             "" & vbCrLf &
                                             "                            UNION ALL" & vbCrLf &
                                             "" & vbCrLf &
                                             "                            SELECT COUNT(0) nrRegistros" & vbCrLf &
                                             "                              FROM MOVIMENTO" & vbCrLf &
                                             "                                   ,QUERYHISTORICOPADRAO" & vbCrLf &
                                             "                                   ,DATAVIEW_CONTA_CORRENTE" & vbCrLf &
                                             "                                   ,UNIDADEGESTORA UG" & vbCrLf &
                                             "                             WHERE MOVIMENTO.cdContaContabil IN (SELECT DATAVIEW_GRUPO_ASSUNTO.cdContaContabil" & vbCrLf &
                                             "                                                                   FROM DATAVIEW_GRUPO_ASSUNTO" & vbCrLf &
                                             "                                                                  WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1, 2 ))" & vbCrLf &
                                             "                               AND QUERYHISTORICOPADRAO.cdHistoricoPadrao = MOVIMENTO.cdHistoricoPadrao" & vbCrLf &
                                             "                               AND DATAVIEW_CONTA_CORRENTE.cdContaContabil = MOVIMENTO.cdContaContabil" & vbCrLf &
                                             "                               AND UG.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora ",
                                             clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))) &
                                             RetornaFiltroWhereUg(filtros.UG) &
                                             String.Format("           AND MOVIMENTO.dtMovimento <= {0}" & vbCrLf &
                                                           "                               AND MOVIMENTO.vlMovimento <> 0" & vbCrLf &
                                                           "                               AND ((( MOVIMENTO.cdTipoMovimento = 502 OR cdTipoMovimento = 503 ) " & vbCrLf &
                                                           "                                      AND MOVIMENTO.dtDiaConciliacao = 31 AND MOVIMENTO.dtMesConciliacao = 12 )" & vbCrLf &
                                                           "                                       OR (( MOVIMENTO.cdTipoMovimento IN ( 445, 474, 448, 475,  467, 465, 461, 881 ))          " & vbCrLf &
                                                           "                                      AND (( MOVIMENTO.idMovConciliado = 'S'" & vbCrLf &
                                                           "                                      AND ( MOVIMENTO.dtMesConciliacao > 12  " & vbCrLf &
                                                           "                                       OR ( MOVIMENTO.dtMesConciliacao = 12 " & vbCrLf &
                                                           "                                      AND MOVIMENTO.dtDiaConciliacao > 31 )))" & vbCrLf &
                                                           "                                       OR MOVIMENTO.idMovConciliado = 'N' )))" & vbCrLf &
                                                           "                               AND MOVIMENTO.cdTipoMovimento IN ( 460, 461, 462, 463," & vbCrLf &
                                                           "                                                                  464, 465, 501, 502," & vbCrLf &
                                                           "                                                                  503, 504, 880, 881 ) " & vbCrLf &
                                                           "                               )CB ",
                                              clsSQL.DataToSQL(ModFuncoesCalendario.FugObterUltimoDiaMes(parMesRegistroContabil, glbExercicio))),
                                         512, glbDatabaseMvtoODBC, "nrTotalRegistros")

        End If

    End Function


    ''' <summary>
    ''' Returns SQL text, not month numbers: the subquery lists each month with balance movement in
    ''' the period and is placed inside IN (...) of the main query, so the last occurrence is
    ''' matched for any of those months.
    ''' </summary>
    Private Function RetornaMesRegistroContabilMunicipal(filtros As FiltroEsfinge) As String

        'Adiciona ao End na Instrução SQL principal o filtro de período
        Return String.Format(" SELECT DISTINCT month(dtMovimento) MesRegistroContabil" & vbCrLf &
                             "                    FROM {0}CPE{1}.dbo.DATAVIEW_SALDO_CONTA_CONTABIL DSCC " & vbCrLf &
                             "                   WHERE DSCC.dtMovimento BETWEEN {2} AND {3} ",
                             glbPrefixoSql,
                             glbExercicio,
                             clsSQL.DataToSQL(filtros.DataInicial),
                             clsSQL.DataToSQL(filtros.DataFinal))

    End Function


    ''' <summary>
    ''' Returns a condition starting with AND, so it must follow an existing WHERE condition, and
    ''' the query must alias the unit table as UG. parUg is compared as text: "9999" gives " AND
    ''' UG.idPrestacaoContas = 1 ", while "42" gives " And UG.cdUnidadeGestora = 42 ", and "09999"
    ''' takes the second branch.
    ''' </summary>
    Private Function RetornaFiltroWhereUg(parUg As String) As String

        If parUg = "9999" Then

            Return " AND UG.idPrestacaoContas = 1 "

        Else

            Return String.Format(" And UG.cdUnidadeGestora = {0} ", parUg)

        End If

    End Function

End Class
