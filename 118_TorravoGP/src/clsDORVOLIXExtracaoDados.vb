Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Each public method follows one pattern: format the dates as #-delimited literals, build the
''' query text by concatenation, load it, and hand back the container. A caller must test the result
''' for Nothing before reading it, because a failed load is reported only that way.
''' </summary>
Friend Class clsDORVOLIXExtracaoDados

    ''' <summary>
    ''' Returns a T-SQL CASE expression that maps TCVE.CD_VINCULO_TCE to a report line for one of
    ''' three layouts. Only PTipo 1, 2 and 3 add WHEN branches. There is no ELSE, so a code missing
    ''' from the chosen layout gives a NULL LINHA.
    ''' </summary>
    Private Function CaseAgrupamento(PTipo As Short) As String
        Dim sSQL As String = "        CASE "
        Select Case PTipo
            Case 1  'Poder e Órgão
                sSQL = sSQL & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 1 THEN 4" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 4 THEN 5" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 11 THEN 8" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 8 THEN 9" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 7 THEN 10" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 9 THEN 11" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 10 THEN 12"
            Case 2 '   Estaduais
                sSQL = sSQL & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 1 THEN 4" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 4 THEN 5" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 11 THEN 6" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 8 THEN 7" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 7 THEN 8" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 9 THEN 9" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 10 THEN 10" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 17 THEN 11" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 18 THEN 12" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 13 THEN 13"
            Case 3 'Municipais
                sSQL = sSQL & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 1 THEN 5" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 4 THEN 6" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 11 THEN 9" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 8 THEN 10" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 7 THEN 11" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 9 THEN 12" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 10 THEN 13" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 17 THEN 16" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 18 THEN 17" & _
                       "           WHEN TCVE.CD_VINCULO_TCE = 13 THEN 19"
        End Select
        ' Closes the CASE in every branch. The callers embed this text between SELECT and AS
        ' LINHA, so it must stay a single expression.
        sSQL = sSQL & _
               "        END"
        CaseAgrupamento = sSQL
    End Function

    ''' <summary>
    ''' Counts active contracts (INSITUACAOFUNCIONAL = 1) that are still employed at PData, with one
    ''' row per CD_VINCULO_TCE and columns LINHA and QTDE. The header month used to find the
    ''' contract's link is the month of pDataHist, or the month of the termination.
    ''' </summary>
    Public Function ObtemQtdeServidoresAtivos(pNomeTabTemp As String,
                                              ByVal PData As Date,
                                              ByVal pDataHist As Date,
                                              ByVal PTipo As Short,
                                              dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim sSQL As String = ""
        Dim RsObtemQtdeServidoresAtivos As clsContainer = New clsContainer
        ' The "mm/01/yyyy" pattern forces the day to 01. For example, the 17th of month M becomes
        ' #M/01/Y#, which matches the first-of-month values compared against FFH.dtCompetencia
        ' below.
        Dim sData As String = "#" & VB6Methods.Format6(pDataHist, "mm/01/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        ' Keeps the exact day of pDataHist, because the termination test in the header condition
        ' compares against that day rather than the month start.
        Dim sDataIniHist As String = "#" & VB6Methods.Format6(pDataHist, "mm/dd/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT " & CaseAgrupamento(PTipo) & " AS LINHA, "
        ' COUNT(*) counts joined rows, so a contract counts once per header row that survives the
        ' joins and filters.
        sSQL = sSQL & "        COUNT(*) AS QTDE "
        sSQL = sSQL & "   FROM " & pNomeTabTemp

        '.. Ficha Financeira Header
        sSQL = sSQL & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = " & pNomeTabTemp & ".cdMatricula"
        ' The correlated MAX keeps, for each cdMatricula, sqContrato and dtCompetencia, only the
        ' header row with the highest tpRegistro. Lower-numbered records of the same month are
        ' ignored.
        sSQL = sSQL & "                                      AND FFH.sqContrato = " & pNomeTabTemp & ".sqContrato"
        sSQL = sSQL & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQL = sSQL & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQL = sSQL & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQL = sSQL & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQL = sSQL & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQL = sSQL & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "
        ' Both joins are INNER. A contract whose header link has no DORVOLIX_VINCULO_EMPREGATICIO
        ' row is dropped rather than counted under a NULL line.
        sSQL = sSQL & "  INNER JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQL = sSQL & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "
        ' The contract must be admitted on or before PData.
        sSQL = sSQL & "    AND " & pNomeTabTemp & ".DTADMISSAO <= " & sDataFim
        ' A NULL DTRESCISAO is replaced by a far-future date, so a contract that was never
        ' terminated always passes the "terminated after PData" test.
        sSQL = sSQL & "    AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim
        ' AND binds tighter than OR, so this group and the next two lines read as (header of the
        ' pDataHist month AND not terminated by pDataHist) OR (header of the termination month AND
        ' terminated on or before pDataHist).
        sSQL = sSQL & "    AND ((FFH.dtCompetencia = " & sData & " AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataIniHist & ")"
        ' DATEADD moves DTRESCISAO back by DAY minus 1 days, giving the first of its month. A
        ' termination on the 17th steps back 16 days to the 1st. For a NULL DTRESCISAO the result
        ' is NULL, so this branch can match only terminated contracts.
        sSQL = sSQL & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQL = sSQL & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataIniHist & "))"

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' funSQLSelecao's text lands between the last WHERE condition and GROUP BY, so it must
        ' read as a continuation of the WHERE clause. Grouping on the raw code, not on LINHA, is
        ' valid because the CASE depends only on that grouped column.
        sSQL = sSQL & "  GROUP BY TCVE.CD_VINCULO_TCE "

        sSQL = sSQL & "  ORDER BY 1 "
        ' When LoadFromSQL reports False, the container is discarded and the method returns
        ' Nothing instead of an empty result.
        If Not RsObtemQtdeServidoresAtivos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsObtemQtdeServidoresAtivos = Nothing
        End If

        ' The function result already holds the container reference, so clearing the local
        ' variable on the next line leaves the returned object intact.
        ObtemQtdeServidoresAtivos = RsObtemQtdeServidoresAtivos
        RsObtemQtdeServidoresAtivos = Nothing
    End Function

    ''' <summary>
    ''' Counts active contracts admitted between pDataIni and PDataFim inclusive, with one row per
    ''' CD_VINCULO_TCE and columns LINHA and QTDE.
    ''' </summary>
    Public Function ObtemTotalAdmitidos(pNomeTabTemp As String,
                                        ByVal pDataIni As Date,
                                        ByVal PDataFim As Date,
                                        ByVal PTipo As Short,
                                        dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim sSQL As String = ""
        Dim RsObtemTotalAdmitidos As clsContainer = New clsContainer
        ' The start date keeps its exact day, because it serves only as the lower bound of the
        ' admission range.
        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"

        ' The first of PDataFim's month chooses which header month supplies the contract's link.
        Dim sData As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT " & CaseAgrupamento(PTipo) & " AS LINHA, "
        sSQL = sSQL & "        COUNT(*) AS QTDE "
        sSQL = sSQL & "   FROM " & pNomeTabTemp

        '.. Ficha Financeira Header
        sSQL = sSQL & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = " & pNomeTabTemp & ".cdMatricula"
        sSQL = sSQL & "                                      AND FFH.sqContrato = " & pNomeTabTemp & ".sqContrato"
        sSQL = sSQL & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQL = sSQL & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQL = sSQL & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQL = sSQL & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQL = sSQL & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQL = sSQL & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "
        sSQL = sSQL & "  INNER JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQL = sSQL & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "
        ' BETWEEN includes both ends, so admissions on pDataIni and on PDataFim are both counted.
        sSQL = sSQL & "    AND " & pNomeTabTemp & ".DTADMISSAO BETWEEN " & sDataIni & " AND " & sDataFim
        ' The same (A AND B) OR (C AND D) shape as in the active count, measured against PDataFim.
        ' The link comes from the final month's header when the contract outlives PDataFim, or
        ' from the termination month's header when it ended by then.
        sSQL = sSQL & "    AND ((FFH.dtCompetencia = " & sData & " AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        sSQL = sSQL & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQL = sSQL & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        sSQL = sSQL & "  GROUP BY TCVE.CD_VINCULO_TCE"

        sSQL = sSQL & "  ORDER BY 1 "

        ' Any load failure turns into a Nothing result. The caller cannot tell a failed query from
        ' a missing result apart from that.
        If Not RsObtemTotalAdmitidos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsObtemTotalAdmitidos = Nothing
        End If

        '.. Retorna ReurordSet
        ObtemTotalAdmitidos = RsObtemTotalAdmitidos
        RsObtemTotalAdmitidos = Nothing

    End Function

    ''' <summary>
    ''' Counts active contracts whose DTRESCISAO falls between pDataIni and PDataFim, with one row
    ''' per CD_VINCULO_TCE and columns LINHA and QTDE.
    ''' </summary>
    Public Function ObtemTotalDemitidos(pNomeTabTemp As String,
                                        ByVal pDataIni As Date,
                                        ByVal PDataFim As Date,
                                        ByVal PTipo As Short,
                                        dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim sSQL As String = ""
        Dim RsObtemTotalDemitidos As clsContainer = New clsContainer
        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        Dim sData As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT " & CaseAgrupamento(PTipo) & " AS LINHA, "
        sSQL = sSQL & "        COUNT(*) AS QTDE "
        sSQL = sSQL & "   FROM " & pNomeTabTemp

        '.. Ficha Financeira Header
        sSQL = sSQL & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = " & pNomeTabTemp & ".cdMatricula"
        sSQL = sSQL & "                                      AND FFH.sqContrato = " & pNomeTabTemp & ".sqContrato"
        sSQL = sSQL & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQL = sSQL & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQL = sSQL & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQL = sSQL & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQL = sSQL & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQL = sSQL & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "
        sSQL = sSQL & "  INNER JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQL = sSQL & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "
        ' A NULL DTRESCISAO makes BETWEEN unknown, so contracts that were never terminated are
        ' left out here.
        sSQL = sSQL & "    AND " & pNomeTabTemp & ".DTRESCISAO BETWEEN " & sDataIni & " AND " & sDataFim
        ' The header condition is identical to the admitted count's, so both totals take the link
        ' from the same header months.
        sSQL = sSQL & "    AND ((FFH.dtCompetencia = " & sData & " AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        sSQL = sSQL & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQL = sSQL & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        sSQL = sSQL & "  GROUP BY TCVE.CD_VINCULO_TCE "

        sSQL = sSQL & "  ORDER BY 1 "

        ' Same Nothing-on-failure convention as the other counts.
        If Not RsObtemTotalDemitidos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsObtemTotalDemitidos = Nothing
        End If

        '.. Retorna ReurordSet
        ObtemTotalDemitidos = RsObtemTotalDemitidos
        RsObtemTotalDemitidos = Nothing

    End Function

    ''' <summary>
    ''' Sums signed VLMENSAL per CD_VINCULO_TCE for active contracts, over the pay rows that fall in
    ''' the pDataIni to PDataFim window. The pay items in InstalacaoGPS are skipped, and the result
    ''' columns are LINHA and VALORTOTAL.
    ''' </summary>
    Public Function ObtemDespesaRealizadaServidor(pNomeTabTemp As String,
                                                  ByVal pDataIni As Date,
                                                  ByVal PDataFim As Date,
                                                  ByVal PTipo As Short,
                                                  dadosSelecaoFuncionario As Seleciona) As clsContainer

        '... Descobre verbas que não devem ser consideradas ("Verbas do Sistema")
        Dim sSQLVB As String = "SELECT cdVerba FROM InstalacaoGPS"
        ' The exclusion list is read before the main query is built. Its codes are inlined as
        ' literals into a NOT IN clause further down.
        Dim RsInstalacao As clsContainer = New clsContainer : If Not RsInstalacao.LoadFromSQL(sSQLVB, glbDatabaseEmpresaODBC, 0, False) Then RsInstalacao = Nothing

        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        ' The first of PDataFim's month chooses the header month whose link decides the grouping.
        Dim sDataFimHistorico As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '.. Monta Lista com verbas a serem excluídas
        Dim strListaVerbasExcluir As String = ""
        ' Walks every InstalacaoGPS row and keeps only codes greater than zero. IIf inserts ", "
        ' from the second kept code onward, so rows 0, 15 and 27 give "15, 27".
        RsInstalacao.MoveFirst()
        While Not RsInstalacao.EOF
            If RsInstalacao.FieldByName("cdVerba").AsInteger > 0 Then strListaVerbasExcluir &= IIf(Len(strListaVerbasExcluir) > 0, ", ", "") & CStr(RsInstalacao.FieldByName("cdVerba").AsString)
            RsInstalacao.MoveNext()
        End While

        sSQLVB = ""
        sSQLVB = sSQLVB & " SELECT " & CaseAgrupamento(PTipo) & " AS LINHA, "
        '.. Soma Valor com Sinal Especial, considerando campo inRetificacao e Categoria da Verba
        sSQLVB = sSQLVB & "        COALESCE(SUM(FF.VLMENSAL *"
        ' The two CASE factors multiply. A category P row of 200 flagged 'D' contributes -200, pay
        ' item 1004 in category V flagged 'C' contributes -200, and pay item 1004 in category P
        ' flagged 'D' contributes (-1)(-1)(200) = +200. COALESCE turns an all-NULL sum into 0.
        sSQLVB = sSQLVB & "               CASE WHEN FF.cdVerba = 1004 THEN"
        sSQLVB = sSQLVB & "                  -1"
        sSQLVB = sSQLVB & "               ELSE"
        sSQLVB = sSQLVB & "                  1"
        sSQLVB = sSQLVB & "               END *"
        sSQLVB = sSQLVB & "               CASE WHEN ((V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D')) THEN"
        sSQLVB = sSQLVB & "                  -1"
        sSQLVB = sSQLVB & "               ELSE "
        sSQLVB = sSQLVB & "                  1"
        sSQLVB = sSQLVB & "               END), 0) AS VALORTOTAL "

        sSQLVB = sSQLVB & "   FROM " & pNomeTabTemp
        ' FICHAFINANCEIRA rows join on cdMatricula and sqContrato only. Which pay rows count is
        ' decided by the date window in WHERE, not by the join.
        sSQLVB = sSQLVB & "  INNER JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQLVB = sSQLVB & "                               AND FF.SqContrato = " & pNomeTabTemp & ".SqContrato "
        sSQLVB = sSQLVB & "  INNER JOIN VERBA V ON V.cdVerba = FF.cdVerba "

        '.. Ficha Financeira Header
        sSQLVB = sSQLVB & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula"
        ' The header joins without a competence match, so each pay row pairs with whichever header
        ' months pass the history condition below. That header supplies the link used for
        ' grouping.
        sSQLVB = sSQLVB & "                                      AND FFH.sqContrato = FF.sqContrato"
        sSQLVB = sSQLVB & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQLVB = sSQLVB & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQLVB = sSQLVB & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQLVB = sSQLVB & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQLVB = sSQLVB & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQLVB = sSQLVB & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "
        ' INNER joins again drop pay rows whose header link has no mapping in
        ' DORVOLIX_VINCULO_EMPREGATICIO.
        sSQLVB = sSQLVB & "  INNER JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '.. Faz left join com Cálculo Geral para retirar cedidos que são incluídos quando roda Normal
        sSQLVB = sSQLVB & "   LEFT JOIN FICHAFINANCEIRA FFI ON FFI.cdMatricula = FF.cdMatricula"
        sSQLVB = sSQLVB & "                                AND FFI.sqContrato = FF.sqContrato"
        sSQLVB = sSQLVB & "                                AND FFI.dtCompetencia = FF.dtCompetencia"
        sSQLVB = sSQLVB & "                                AND FFI.sqHabilitacao > 0"
        sSQLVB = sSQLVB & "                                AND FFI.cdVerba = FF.cdVerba"
        sSQLVB = sSQLVB & "                                AND FFI.tpCalculo IN (1, 6)"

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQLVB = sSQLVB & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "
        '.. Competências da Ficha Financeira/Datas de Pagamento da Ficha Financeira... entre as datas
        sSQLVB = sSQLVB & "    AND ((FF.tpCalculo IN (1, 6, 9) AND (FF.dtCompetencia BETWEEN " & sDataIni & " AND " & sDataFim & "))"
        ' Together with the previous line, calculation types 1, 6 and 9 are windowed by
        ' dtCompetencia and types 2 and 10 by dtPagamento. A row of any other type fails both
        ' branches.
        sSQLVB = sSQLVB & "     OR  (FF.tpCalculo IN (2, 10) AND (FF.dtPagamento BETWEEN " & sDataIni & " AND " & sDataFim & ")))"
        ' Only rows with a positive sqHabilitacao are summed.
        sSQLVB = sSQLVB & "    AND (FF.sqHabilitacao > 0)"
        '.. por ações anteriores ainda não apuradas
        sSQLVB = sSQLVB & "    AND (NOT (FF.cdVerba IN (" & strListaVerbasExcluir & ")))"
        ' A row counts if its category is V or P, or D flagged 'C', or it is pay item 1004, or it
        ' is listed in DORVOLIX_VERBAS_ANEXO under type code 1. Any other category D row is left out.
        sSQLVB = sSQLVB & "    AND ((V.tpCategoria IN ('V', 'P') or ( V.tpCategoria = 'D' AND FF.INRETIFICACAO = 'C'))"
        sSQLVB = sSQLVB & "     OR  (FF.cdVerba = 1004)"
        sSQLVB = sSQLVB & "     OR  (FF.cdVerba IN (SELECT cd_verba"
        sSQLVB = sSQLVB & "                           FROM DORVOLIX_VERBAS_ANEXO VA"
        sSQLVB = sSQLVB & "                          INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA)"
        sSQLVB = sSQLVB & "                          WHERE TV.CODIGO = 1)))"
        ' This comparison passes for type 6 and for type 9. Type 1 passes only for pay item 1013
        ' with a positive VLMENSAL, because only then does the CASE return 1. Any other type
        ' fails, since the CASE yields 9.
        sSQLVB = sSQLVB & "    AND ( FF.tpcalculo = 6 OR FF.tpcalculo = CASE WHEN ( FF.tpcalculo = 1 AND FF.cdverba = 1013 AND FF.vlmensal > 0 ) THEN 1 ELSE 9 END )"

        '.. Verifica situaçãp no Históirco
        sSQLVB = sSQLVB & "    AND ((FFH.dtCompetencia = " & sDataFimHistorico
        sSQLVB = sSQLVB & "    AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        sSQLVB = sSQLVB & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQLVB = sSQLVB & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"

        '..Aplica Filtros
        sSQLVB &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)
        ' One row per CD_VINCULO_TCE. Codes that the layout leaves unmapped each produce their own
        ' row with a NULL LINHA.
        sSQLVB = sSQLVB & "  GROUP BY TCVE.CD_VINCULO_TCE"
        sSQLVB = sSQLVB & "  ORDER BY 1 "
        Dim RsObtemDespesaRealizadaServidor As clsContainer = New clsContainer
        ' The container is dropped to Nothing when the load reports failure.
        If Not RsObtemDespesaRealizadaServidor.LoadFromSQL(sSQLVB, glbDatabaseEmpresaODBC, 0, False) Then RsObtemDespesaRealizadaServidor = Nothing

        ObtemDespesaRealizadaServidor = RsObtemDespesaRealizadaServidor
        RsObtemDespesaRealizadaServidor = Nothing
    End Function

    ''' <summary>
    ''' Counts active contracts for each month whose first day lies between pDataIni and PDataFim,
    ''' with one row per NR_MES and CD_VINCULO_TCE and columns MES, LINHA and QTDE. Contracts inside
    ''' a cession period at the end of that month are left out.
    ''' </summary>
    Public Function ObtemQtdeMensalServidoresAtivos(pNomeTabTemp As String,
                                    ByVal pDataIni As Date,
                                    ByVal PDataFim As Date,
                                    ByVal PTipo As Short,
                                    dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim sSQL As String = ""
        Dim RsObtemQtdeMensalServidoresAtivos As clsContainer = New clsContainer
        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        ' The first of PDataFim's month is used as the header month for every calendar month in
        ' the range, so a contract keeps one link across the whole period.
        Dim sDataFimHistorico As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT CD.NR_MES MES,"
        ' The layout CASE is placed after MES, so LINHA is the second column here.
        sSQL = sSQL & "        " & CaseAgrupamento(PTipo) & " AS LINHA, "
        sSQL = sSQL & "        COUNT(*) AS QTDE "
        ' The comma join pairs every Calendario row with every contract. The calendar filters in
        ' WHERE then cut this down to one pairing per month.
        sSQL = sSQL & "   FROM Calendario CD, " & pNomeTabTemp

        '.. Ficha Financeira Header
        sSQL = sSQL & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = " & pNomeTabTemp & ".cdMatricula"
        sSQL = sSQL & "                                      AND FFH.sqContrato = " & pNomeTabTemp & ".sqContrato"
        sSQL = sSQL & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQL = sSQL & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQL = sSQL & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQL = sSQL & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQL = sSQL & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQL = sSQL & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "
        ' Contracts whose link has no DORVOLIX_VINCULO_EMPREGATICIO row are dropped by this INNER
        ' join.
        sSQL = sSQL & "  INNER JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '.. Cedência
        sSQL = sSQL & "   LEFT JOIN HISTORICOCEDENCIA HC ON HC.CdMatricula = FFH.cdMatricula "
        ' The LEFT join yields one row per matching cession record with inPagamento = 0. In the
        ' WHERE clause, a row survives when the month's last day falls outside that record's
        ' dtInicio to dtFim range (an open dtFim counts as far future), or when no record matched
        ' and HC.cdMatricula is NULL.
        sSQL = sSQL & "                                 AND HC.SqContrato = FFH.SqContrato "
        sSQL = sSQL & "                                 AND HC.inPagamento = 0 "

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQL = sSQL & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "

        '.. Entre as datas do Calendário/competência do histórico
        sSQL = sSQL & "    AND CD.DT_DIAMESANO BETWEEN " & sDataIni & " AND " & sDataFim
        ' Keeping only calendar day 1 leaves one calendar row per month, whose DT_DIAMESANO is the
        ' month start tested by BETWEEN above.
        sSQL = sSQL & "    AND CD.NR_DIA = 1"
        ' The same header rule as the whole-period queries, fixed to PDataFim rather than to each
        ' calendar month.
        sSQL = sSQL & "    AND ((FFH.dtCompetencia = " & sDataFimHistorico & " AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        sSQL = sSQL & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQL = sSQL & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"

        '. Data de Admissão, Data de Rescisão, Mês/Ano do Calendário
        sSQL = sSQL & "    AND " & pNomeTabTemp & ".DTADMISSAO <= EOMONTH(CD.DT_DIAMESANO)"
        ' EOMONTH gives the month's last day. A contract is counted in a month when admitted by
        ' that day and terminated after it, so a termination on the last day drops the contract
        ' from that month.
        sSQL = sSQL & "    AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > EOMONTH(CD.DT_DIAMESANO)"
        '... Não considera Cessão da tabela de Histórico de Cessão
        sSQL = sSQL & "    AND ((NOT EOMONTH(CD.DT_DIAMESANO) BETWEEN HC.dtInicio AND COALESCE(HC.dtFim,'12/31/2999')) OR (HC.cdMatricula is NULL)) "

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' NR_MES carries only the month number, and LINHA is derived from the grouped code.
        sSQL = sSQL & "  GROUP BY CD.NR_MES, TCVE.CD_VINCULO_TCE"

        sSQL = sSQL & "  ORDER BY 1 "

        ' Returns Nothing when the load reports failure.
        If Not RsObtemQtdeMensalServidoresAtivos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsObtemQtdeMensalServidoresAtivos = Nothing
        End If

        '.. Retorna ReurordSet
        ObtemQtdeMensalServidoresAtivos = RsObtemQtdeMensalServidoresAtivos
        RsObtemQtdeMensalServidoresAtivos = Nothing

    End Function

    ''' <summary>
    ''' Counts active contracts inside a cession period at the end of each month in the range. Rows
    ''' come per NR_MES, inCedido and CD_VINCULO_TCE, with the line taken from the cession flag and
    ''' link code rather than from a layout.
    ''' </summary>
    Public Function ObtemQtdeMensalServidoresCedidosRecebidos(pNomeTabTemp As String,
                                     ByVal pDataIni As Date,
                                     ByVal PDataFim As Date,
                                     dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim sSQL As String = ""
        Dim RsObtemQtdeMensalServidoresCedidosRecebidos As clsContainer = New clsContainer
        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFimHistorico As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT CD.NR_MES MES,"
        sSQL = sSQL & "        CASE "
        sSQL = sSQL & "           WHEN HC.inCedido = 1 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) <> 17 THEN 14 "
        sSQL = sSQL & "           WHEN HC.inCedido = 0 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) <> 18 THEN 15 "
        sSQL = sSQL & "           WHEN HC.inCedido = 1 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) = 17 THEN 16 "
        sSQL = sSQL & "           WHEN HC.inCedido = 0 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) = 18 THEN 17 "
        sSQL = sSQL & "        END AS LINHA, "
        sSQL = sSQL & "        COUNT(*) AS QTDE "
        ' The calendar is cross joined as in the active monthly count, then cut to one month-start
        ' row per month.
        sSQL = sSQL & "   FROM Calendario CD, " & pNomeTabTemp

        '.. Ficha Financeira Header
        sSQL = sSQL & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQL = sSQL & "                                      AND FFH.sqContrato = " & pNomeTabTemp & ".sqContrato "
        sSQL = sSQL & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro) "
        sSQL = sSQL & "                                                              FROM FichaFinanceiraHeader FFH1 "
        sSQL = sSQL & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula "
        sSQL = sSQL & "                                                               AND FFH1.sqContrato = FFH.sqContrato "
        sSQL = sSQL & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia) "

        '..Vínculo
        sSQL = sSQL & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "

        '..Cedência
        sSQL = sSQL & "  INNER JOIN HISTORICOCEDENCIA HC ON HC.CdMatricula = FFH.cdMatricula "
        ' An INNER join here, unlike the active count's LEFT join, limits the result to contracts
        ' that have at least one cession record with inPagamento = 0.
        sSQL = sSQL & "                                 AND HC.SqContrato = FFH.SqContrato "
        sSQL = sSQL & "                                 AND HC.inPagamento = 0 "

        '..Tipo de Vínculo com a Cedência
        sSQL = sSQL & "   LEFT JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQL = sSQL & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "

        '.. Entre as datas do Calendário/competência do histórico
        sSQL = sSQL & "    AND CD.DT_DIAMESANO BETWEEN " & sDataIni & " AND " & sDataFim
        ' Leaves one calendar row per month in the range.
        sSQL = sSQL & "    AND CD.NR_DIA = 1"
        ' The link again comes from the header of PDataFim's month or of the termination month.
        sSQL = sSQL & "    AND ((FFH.dtCompetencia = " & sDataFimHistorico & " AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        sSQL = sSQL & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQL = sSQL & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"

        '. Data de Admissão, Data de Rescisão, Mês/Ano do Calendário
        sSQL = sSQL & "    AND " & pNomeTabTemp & ".DTADMISSAO <= EOMONTH(CD.DT_DIAMESANO)"
        ' The contract must be employed through the month's last day. The cession test that
        ' follows then requires that same day to fall inside the record's dtInicio to dtFim range.
        sSQL = sSQL & "    AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > EOMONTH(CD.DT_DIAMESANO)"
        '... Considera Cessão da tabela de Histórico de Cessão
        sSQL = sSQL & "    AND EOMONTH(CD.DT_DIAMESANO) BETWEEN HC.dtInicio AND COALESCE(HC.dtFim,'12/31/2999')"

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        sSQL = sSQL & "  GROUP BY CD.NR_MES, HC.inCedido, TCVE.CD_VINCULO_TCE "

        ' Sorted by MES and then by LINHA. NULL lines come first within each month.
        sSQL = sSQL & "  ORDER BY 1, 2 "

        If Not RsObtemQtdeMensalServidoresCedidosRecebidos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsObtemQtdeMensalServidoresCedidosRecebidos = Nothing
        End If

        '.. Retorna ReurordSet
        ObtemQtdeMensalServidoresCedidosRecebidos = RsObtemQtdeMensalServidoresCedidosRecebidos
        RsObtemQtdeMensalServidoresCedidosRecebidos = Nothing

    End Function

    ''' <summary>
    ''' Sums signed VLMENSAL for active contracts for each month in the range, with one row per
    ''' NR_MES and CD_VINCULO_TCE and columns MES, LINHA and VALORTOTAL. Pay rows of a contract in
    ''' cession at the month's end are left out.
    ''' </summary>
    Public Function ObtemDespesaMensalRealizadaServidor(pNomeTabTemp As String,
                                                        ByVal pDataIni As Date,
                                                        ByVal PDataFim As Date,
                                                        ByVal PTipo As Short,
                                                        dadosSelecaoFuncionario As Seleciona) As clsContainer

        '... Descobre verbas que não devem ser consideradas ("Verbas do Sistema")
        Dim sSQLVB As String = "SELECT cdVerba FROM InstalacaoGPS"
        ' Reads the same InstalacaoGPS exclusion list as the whole-period expense query.
        Dim RsInstalacao As clsContainer = New clsContainer : If Not RsInstalacao.LoadFromSQL(sSQLVB, glbDatabaseEmpresaODBC, 0, False) Then RsInstalacao = Nothing

        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFimHistorico As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '.. Monta Lista com verbas a serem excluídas
        Dim strListaVerbasExcluir As String = ""
        RsInstalacao.MoveFirst()
        While Not RsInstalacao.EOF
            If RsInstalacao.FieldByName("cdVerba").AsInteger > 0 Then strListaVerbasExcluir &= IIf(Len(strListaVerbasExcluir) > 0, ", ", "") & CStr(RsInstalacao.FieldByName("cdVerba").AsString)
            RsInstalacao.MoveNext()
        End While

        sSQLVB = ""
        ' MES comes first, so the layout line is column 2 and the sum is column 3.
        sSQLVB = sSQLVB & " SELECT CD.NR_MES MES,"
        sSQLVB = sSQLVB & "        " & CaseAgrupamento(PTipo) & " AS LINHA, "
        '.. Soma Valor com Sinal Especial, considerando campo inRetificacao e Categoria da Verba
        sSQLVB = sSQLVB & "        COALESCE(SUM(FF.VLMENSAL *"
        ' The sign rule is the same as the whole-period expense: pay item 1004 flips once, and
        ' category P or V flagged 'D' flips again.
        sSQLVB = sSQLVB & "               CASE WHEN FF.cdVerba = 1004 THEN"
        sSQLVB = sSQLVB & "                  -1"
        sSQLVB = sSQLVB & "               ELSE"
        sSQLVB = sSQLVB & "                  1"
        sSQLVB = sSQLVB & "               END *"
        sSQLVB = sSQLVB & "               CASE WHEN ((V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D')) THEN"
        sSQLVB = sSQLVB & "                  -1"
        sSQLVB = sSQLVB & "               ELSE "
        sSQLVB = sSQLVB & "                  1"
        sSQLVB = sSQLVB & "               END), 0) AS VALORTOTAL "

        ' The calendar is cross joined with the contracts, so each pay row can pair with each
        ' month. The per-month date tests below keep only the month it belongs to.
        sSQLVB = sSQLVB & "   FROM Calendario CD, " & pNomeTabTemp
        sSQLVB = sSQLVB & "  INNER JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQLVB = sSQLVB & "                               AND FF.SqContrato = " & pNomeTabTemp & ".SqContrato "
        sSQLVB = sSQLVB & "  INNER JOIN VERBA V ON V.cdVerba = FF.cdVerba "

        '.. Ficha Financeira Header
        sSQLVB = sSQLVB & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula"
        sSQLVB = sSQLVB & "                                      AND FFH.sqContrato = FF.sqContrato"
        sSQLVB = sSQLVB & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQLVB = sSQLVB & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQLVB = sSQLVB & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQLVB = sSQLVB & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQLVB = sSQLVB & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQLVB = sSQLVB & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "
        ' Pay rows whose header link has no mapping row are dropped.
        sSQLVB = sSQLVB & "  INNER JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "

        '.. Cedência
        sSQLVB = sSQLVB & "   LEFT JOIN HISTORICOCEDENCIA HC ON HC.CdMatricula = FFH.cdMatricula "
        ' Same cession LEFT join as the monthly count. Each matching cession record repeats the
        ' pay row before the cession test filters it.
        sSQLVB = sSQLVB & "                                 AND HC.SqContrato = FFH.SqContrato "
        sSQLVB = sSQLVB & "                                 AND HC.inPagamento = 0 "

        '..Servidores Ativos com ficha financeira gerada na competência 
        sSQLVB = sSQLVB & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "
        ' Only calendar months whose first day lies in the range take part. Together with NR_DIA =
        ' 1, each month contributes one calendar row.
        sSQLVB = sSQLVB & "    AND CD.DT_DIAMESANO BETWEEN " & sDataIni & " AND " & sDataFim
        sSQLVB = sSQLVB & "    AND CD.NR_DIA = 1"
        '.. Entre as datas do Calendário/competência do histórico
        sSQLVB = sSQLVB & "    AND ((FFH.dtCompetencia = CD.DT_DIAMESANO AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        ' Unlike the count, the first branch on the previous line ties the header to each calendar
        ' month. So the link can change month to month, while terminated contracts still take the
        ' termination month's header.
        sSQLVB = sSQLVB & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQLVB = sSQLVB & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"


        '.. Competências da Ficha Financeira/Datas de Pagamento da Ficha Financeira... entre as datas
        sSQLVB = sSQLVB & "    AND ((FF.tpCalculo IN (1, 6, 9) AND (FF.dtCompetencia BETWEEN CD.DT_DIAMESANO AND EOMONTH(CD.DT_DIAMESANO)))"
        ' With the previous line, each pay row is placed in the calendar month containing its
        ' dtCompetencia (types 1, 6, 9) or its dtPagamento (types 2, 10), from the month start to
        ' EOMONTH.
        sSQLVB = sSQLVB & "     OR  (FF.tpCalculo IN (2, 10) AND (FF.dtPagamento BETWEEN CD.DT_DIAMESANO AND EOMONTH(CD.DT_DIAMESANO))))"
        ' Rows without a positive sqHabilitacao are ignored.
        sSQLVB = sSQLVB & "    AND (FF.sqHabilitacao > 0) "
        '.. por ações anteriores ainda não apuradas
        sSQLVB = sSQLVB & "    AND (NOT (FF.cdVerba IN (" & strListaVerbasExcluir & ")))"
        ' The category filter matches the whole-period expense query: V and P always count, D
        ' counts when flagged 'C', and pay item 1004 and the anexo type 1 items count regardless.
        sSQLVB = sSQLVB & "    AND ((V.tpCategoria IN ('V', 'P') or ( V.tpCategoria = 'D' AND FF.INRETIFICACAO = 'C'))"
        sSQLVB = sSQLVB & "     OR  (FF.cdVerba  = 1004 )"
        sSQLVB = sSQLVB & "     OR  (FF.cdVerba IN (SELECT cd_Verba"
        sSQLVB = sSQLVB & "                           FROM DORVOLIX_VERBAS_ANEXO VA"
        sSQLVB = sSQLVB & "                          INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA)"
        sSQLVB = sSQLVB & "                          WHERE TV.CODIGO = 1)))"
        ' Passes type 6 and type 9 rows, and type 1 rows only for pay item 1013 with a positive
        ' VLMENSAL. Other types fail because the CASE yields 9.
        sSQLVB = sSQLVB & "          AND (FF.tpCalculo = 6"
        sSQLVB = sSQLVB & "          OR"
        sSQLVB = sSQLVB & "             FF.tpCalculo ="
        sSQLVB = sSQLVB & "             CASE WHEN(FF.tpCalculo = 1 AND FF.CdVerba = 1013 AND FF.VlMensal > 0)"
        sSQLVB = sSQLVB & "                  THEN  1"
        sSQLVB = sSQLVB & "                  ELSE  9"
        sSQLVB = sSQLVB & "             END"
        sSQLVB = sSQLVB & "          )"

        '.. Não considera Cessão da tabela de Histórico de Cessão
        sSQLVB = sSQLVB & "    AND ((NOT EOMONTH(CD.DT_DIAMESANO) BETWEEN HC.dtInicio AND COALESCE(HC.dtFim,'12/31/2999')) OR (HC.cdMatricula is NULL)) "

        '..Aplica Filtros
        sSQLVB &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' Each month and code gives one row. NR_MES repeats if the range covers the same month
        ' number of two years.
        sSQLVB = sSQLVB & "  GROUP BY CD.NR_MES, TCVE.CD_VINCULO_TCE"
        sSQLVB = sSQLVB & "  ORDER BY 1 "

        Dim RsObtemDespesaMensalRealizadaServidor As clsContainer = New clsContainer
        ' Returns Nothing when the load reports failure.
        If Not RsObtemDespesaMensalRealizadaServidor.LoadFromSQL(sSQLVB, glbDatabaseEmpresaODBC, 0, False) Then RsObtemDespesaMensalRealizadaServidor = Nothing

        ObtemDespesaMensalRealizadaServidor = RsObtemDespesaMensalRealizadaServidor
        RsObtemDespesaMensalRealizadaServidor = Nothing
    End Function

    ''' <summary>
    ''' Sums signed VLMENSAL for active contracts inside a cession period at each month's end. Lines
    ''' come from inCedido and CD_VINCULO_TCE as in the cession count, and PTipo is not read by the
    ''' query.
    ''' </summary>
    Public Function ObtemDespesaMensalRealizadaServidorCedidosRecebidos(pNomeTabTemp As String,
                                           ByVal pDataIni As Date,
                                           ByVal PDataFim As Date,
                                           ByVal PTipo As Short,
                                           dadosSelecaoFuncionario As Seleciona) As clsContainer

        '... Descobre verbas que não devem ser consideradas ("Verbas do Sistema")
        Dim sSQLVB As String = "SELECT cdVerba FROM InstalacaoGPS"
        ' Reads the InstalacaoGPS exclusion list, built exactly as in the other expense queries.
        Dim RsInstalacao As clsContainer = New clsContainer : If Not RsInstalacao.LoadFromSQL(sSQLVB, glbDatabaseEmpresaODBC, 0, False) Then RsInstalacao = Nothing

        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFimHistorico As String = "#" & VB6Methods.Format6(PDataFim, "mm/01/yyyy", 0, 0) & "#"

        '.. Monta Lista com verbas a serem excluídas
        Dim strListaVerbasExcluir As String = ""
        RsInstalacao.MoveFirst()
        While Not RsInstalacao.EOF
            If RsInstalacao.FieldByName("cdVerba").AsInteger > 0 Then strListaVerbasExcluir &= IIf(Len(strListaVerbasExcluir) > 0, ", ", "") & CStr(RsInstalacao.FieldByName("cdVerba").AsString)
            RsInstalacao.MoveNext()
        End While

        sSQLVB = ""
        sSQLVB = sSQLVB & " SELECT CD.NR_MES MES,"
        ' The same line mapping as the cession count: 14 or 15 for links other than 17 or 18
        ' (including no mapping), 16 for inCedido 1 with code 17, and 17 for inCedido 0 with code
        ' 18.
        sSQLVB = sSQLVB & "        CASE "
        sSQLVB = sSQLVB & "           WHEN HC.inCedido = 1 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) <> 17 THEN 14 "
        sSQLVB = sSQLVB & "           WHEN HC.inCedido = 0 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) <> 18 THEN 15 "
        sSQLVB = sSQLVB & "           WHEN HC.inCedido = 1 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) = 17 THEN 16 "
        sSQLVB = sSQLVB & "           WHEN HC.inCedido = 0 AND COALESCE(TCVE.CD_VINCULO_TCE, 0) = 18 THEN 17 "
        sSQLVB = sSQLVB & "        END AS LINHA, "
        '.. Soma Valor com Sinal Especial, considerando campo inRetificacao e Categoria da Verba
        sSQLVB = sSQLVB & "        COALESCE(SUM(FF.VLMENSAL *"
        ' The first factor flips pay item 1004, and the second flips category D flagged 'C' as
        ' well as category P or V flagged 'D'. A category D row of 50 flagged 'C' that passes the
        ' filter contributes -50, and the same row as pay item 1004 contributes +50.
        sSQLVB = sSQLVB & "                     CASE WHEN FF.cdVerba = 1004 THEN"
        sSQLVB = sSQLVB & "                        -1"
        sSQLVB = sSQLVB & "                     ELSE"
        sSQLVB = sSQLVB & "                        1"
        sSQLVB = sSQLVB & "                     END *"
        sSQLVB = sSQLVB & "                     CASE WHEN ((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D')) THEN"
        sSQLVB = sSQLVB & "                        -1"
        sSQLVB = sSQLVB & "                     ELSE "
        sSQLVB = sSQLVB & "                        1"
        sSQLVB = sSQLVB & "                     END), 0) AS VALORTOTAL "
        ' The calendar is cross joined as in the other monthly queries.
        sSQLVB = sSQLVB & "   FROM Calendario CD, " & pNomeTabTemp
        sSQLVB = sSQLVB & "  INNER JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQLVB = sSQLVB & "                               AND FF.SqContrato = " & pNomeTabTemp & ".SqContrato "
        sSQLVB = sSQLVB & "  INNER JOIN VERBA V ON V.cdVerba = FF.cdVerba "

        '.. Ficha Financeira Header
        sSQLVB = sSQLVB & "  INNER JOIN FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = FF.cdMatricula"
        sSQLVB = sSQLVB & "                                      AND FFH.sqContrato = FF.sqContrato"
        ' Here the header must share the pay row's dtCompetencia. A pay row therefore takes its
        ' link from its own competence month's header, and the header's highest tpRegistro for
        ' that month.
        sSQLVB = sSQLVB & "                                      AND FFH.dtCompetencia = FF.dtCompetencia"
        sSQLVB = sSQLVB & "                                      AND FFH.tpRegistro = (SELECT MAX(tpRegistro)"
        sSQLVB = sSQLVB & "                                                              FROM FichaFinanceiraHeader FFH1"
        sSQLVB = sSQLVB & "                                                             WHERE FFH1.cdMatricula = FFH.cdMatricula"
        sSQLVB = sSQLVB & "                                                               AND FFH1.sqContrato = FFH.sqContrato"
        sSQLVB = sSQLVB & "                                                               AND FFH1.dtCompetencia = FFH.dtCompetencia)"

        '..Vínculo
        sSQLVB = sSQLVB & "  INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio "

        '..Cedência
        sSQLVB = sSQLVB & "  INNER JOIN HISTORICOCEDENCIA HC ON HC.CdMatricula = FFH.cdMatricula "
        ' The INNER join keeps only contracts with a cession record whose inPagamento is 0.
        sSQLVB = sSQLVB & "                                 AND HC.SqContrato = FFH.SqContrato "
        sSQLVB = sSQLVB & "                                 AND HC.inPagamento = 0 "

        '..Tipo de Vínculo com a Cedência
        sSQLVB = sSQLVB & "   LEFT JOIN DORVOLIX_VINCULO_EMPREGATICIO TCVE ON TCVE.CD_VINCULO_EMPREGATICIO = VE.CDVINCULOEMPREGATICIO "
        '.. Servidores Ativos com ficha financeira gerada na competência 
        sSQLVB = sSQLVB & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 1 "
        ' Month-start rows in the range, one per month once NR_DIA = 1 applies.
        sSQLVB = sSQLVB & "    AND CD.DT_DIAMESANO BETWEEN " & sDataIni & " AND " & sDataFim
        sSQLVB = sSQLVB & "    AND CD.NR_DIA = 1"
        '.. Entre as datas do Calendário/competência do histórico
        sSQLVB = sSQLVB & "    AND ((FFH.dtCompetencia = CD.DT_DIAMESANO AND COALESCE(" & pNomeTabTemp & ".DTRESCISAO, '12/31/2099') > " & sDataFim & ")"
        ' The history rule again allows the calendar month's header or the termination month's
        ' header, on top of the competence match made in the join.
        sSQLVB = sSQLVB & "     OR  (FFH.dtCompetencia = DATEADD(dd,-(DAY(" & pNomeTabTemp & ".DTRESCISAO)-1), " & pNomeTabTemp & ".DTRESCISAO))"
        sSQLVB = sSQLVB & "    AND   (" & pNomeTabTemp & ".DTRESCISAO <= " & sDataFim & "))"

        '.. Competências da Ficha Financeira/Datas de Pagamento da Ficha Financeira... entre as datas
        sSQLVB = sSQLVB & "    AND ((FF.tpCalculo IN (1, 6, 9) AND (FF.dtCompetencia BETWEEN CD.DT_DIAMESANO AND EOMONTH(CD.DT_DIAMESANO)))"
        ' With the previous line, each pay row is placed in the month holding its competence date
        ' (types 1, 6, 9) or its payment date (types 2, 10).
        sSQLVB = sSQLVB & "     OR  (FF.tpCalculo IN (2, 10) AND (FF.dtPagamento BETWEEN CD.DT_DIAMESANO AND EOMONTH(CD.DT_DIAMESANO))))"
        sSQLVB = sSQLVB & "    AND (FF.sqHabilitacao > 0) "
        '.. por ações anteriores ainda não apuradas
        sSQLVB = sSQLVB & "    AND (NOT (FF.cdVerba IN (" & strListaVerbasExcluir & ")))"
        ' Unlike the non-cession monthly sum, category D rows get through only as pay item 1004 or
        ' as an anexo type 1 item. A D row flagged 'C' has no branch of its own here.
        sSQLVB = sSQLVB & "    AND ((V.tpCategoria IN ('V', 'P'))"
        sSQLVB = sSQLVB & "     OR  (FF.cdVerba = 1004   )"
        sSQLVB = sSQLVB & "     OR  (FF.cdVerba IN (SELECT cd_Verba"
        sSQLVB = sSQLVB & "                           FROM DORVOLIX_VERBAS_ANEXO VA"
        sSQLVB = sSQLVB & "                          INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA)"
        sSQLVB = sSQLVB & "                          WHERE TV.CODIGO = 1)))"
        ' Same calculation-type gate: types 6 and 9 pass, and type 1 passes only for pay item 1013
        ' with a positive value.
        sSQLVB = sSQLVB & "          AND (FF.tpCalculo = 6"
        sSQLVB = sSQLVB & "          OR"
        sSQLVB = sSQLVB & "             FF.tpCalculo ="
        sSQLVB = sSQLVB & "             CASE WHEN(FF.tpCalculo = 1 AND FF.CdVerba = 1013 AND FF.VlMensal > 0)"
        sSQLVB = sSQLVB & "                  THEN  1"
        sSQLVB = sSQLVB & "                  ELSE  9"
        sSQLVB = sSQLVB & "             END"
        sSQLVB = sSQLVB & "          )"

        '... Filtra Cedido, Recebido e Vínculo do Servidor
        sSQLVB = sSQLVB & "    AND (EOMONTH(CD.DT_DIAMESANO) BETWEEN HC.dtInicio AND COALESCE(HC.dtFim,'12/31/2999'))"

        '..Aplica Filtros
        sSQLVB &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' The grouping also includes FFH.CdVinculoEmpregaticio, so one month and line can split
        ' into several rows, one per underlying link. Callers must add rows that share MES and
        ' LINHA.
        sSQLVB = sSQLVB & "  GROUP BY CD.NR_MES, HC.inCedido, TCVE.CD_VINCULO_TCE, FFH.CdVinculoEmpregaticio"
        sSQLVB = sSQLVB & "  ORDER BY 1 "

        Dim RsObtemDespesaMensalRealizadaServidor As clsContainer = New clsContainer
        ' A failed load returns Nothing.
        If Not RsObtemDespesaMensalRealizadaServidor.LoadFromSQL(sSQLVB, glbDatabaseEmpresaODBC, 0, False) Then RsObtemDespesaMensalRealizadaServidor = Nothing

        ObtemDespesaMensalRealizadaServidorCedidosRecebidos = RsObtemDespesaMensalRealizadaServidor
        RsObtemDespesaMensalRealizadaServidor = Nothing
    End Function

    Public Function ObtemQtdeAponsentadosPensionistas(pNomeTabTemp As String,
                                                      ByVal PData As Date,
                                                      dadosSelecaoFuncionario As Seleciona) As clsContainer
        Dim sSQL As String = ""
        Dim RsAponsentadosPensionistas As clsContainer = New clsContainer

        ' The first of PData's month is the only competence matched in the header filter below.
        Dim sData As String = "#" & VB6Methods.Format6(PData, "mm/01/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT CASE "
        ' The line depends only on the grouped situation column, so the CASE is valid in a query
        ' grouped by it.
        sSQL = sSQL & "           WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 2 THEN 4 "
        sSQL = sSQL & "           WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 3 THEN 5 "
        sSQL = sSQL & "        END AS LINHA, "
        sSQL = sSQL & "        COUNT(*) AS Qtde "
        sSQL = sSQL & "  FROM " & pNomeTabTemp
        ' Only the header join is used here. There is no link mapping join, so contracts are not
        ' dropped for missing CD_VINCULO_TCE data.
        sSQL = sSQL & " INNER JOIN FichaFinanceiraHeader FFH ON FFH.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQL = sSQL & "                                     AND FFH.sqContrato = " & pNomeTabTemp & ".sqContrato "
        sSQL = sSQL & "                                     AND FFH.tpRegistro = (SELECT MAX(tpRegistro) "
        sSQL = sSQL & "                                                             FROM FichaFinanceiraHeader FFH1 "
        sSQL = sSQL & "                                                            WHERE FFH1.cdMatricula = FFH.cdMatricula "
        sSQL = sSQL & "                                                              AND FFH1.sqContrato = FFH.sqContrato "
        sSQL = sSQL & "                                                              AND FFH1.dtCompetencia = FFH.dtCompetencia) "
        ' Any non-1 situation passes this filter. Situations other than 2 and 3 still appear as a
        ' NULL-line row.
        sSQL = sSQL & " WHERE " & pNomeTabTemp & ".inSituacaoFuncional <> 1 "
        ' EOMONTH of the header's competence is the last day of PData's month. Admission must be
        ' on or before it, and termination (far future when NULL) must be after it.
        sSQL = sSQL & "   AND " & pNomeTabTemp & ".DtAdmissao <= EOMONTH(FFH.dtCompetencia)"
        sSQL = sSQL & "   AND COALESCE(" & pNomeTabTemp & ".DtRescisao, '12/31/2099') > EOMONTH(FFH.dtCompetencia)"
        ' Keeps only the header for PData's month. The MAX(tpRegistro) join has already reduced it
        ' to the highest record.
        sSQL = sSQL & "   AND FFH.dtCompetencia = " & sData

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' One row per situation value, ordered by the computed line.
        sSQL = sSQL & " GROUP BY " & pNomeTabTemp & ".inSituacaoFuncional "
        sSQL = sSQL & " ORDER BY 1  "

        ' Nothing comes back when the load reports failure.
        If Not RsAponsentadosPensionistas.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsAponsentadosPensionistas = Nothing
        End If

        '.. Retorna ReurordSet
        ObtemQtdeAponsentadosPensionistas = RsAponsentadosPensionistas
        RsAponsentadosPensionistas = Nothing
    End Function

    Public Function ObtemQtdeComplementacaoAponsentadosPensionistas(pNomeTabTemp As String,
                                                                    ByVal PData As Date,
                                                                    dadosSelecaoFuncionario As Seleciona) As clsContainer
        Dim sSQL As String = ""
        Dim RsAponsentadosPensionistas As clsContainer = New clsContainer

        ' Only this first-of-month value is used, to match FF.dtCompetencia exactly.
        Dim sData As String = "#" & VB6Methods.Format6(PData, "mm/01/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT LINHA, "
        ' The outer query counts rows of the inner derived table A, which holds one row per
        ' contract.
        sSQL = sSQL & "        COUNT(*) QTDE  "
        ' The inner query selects the contract keys plus its line. Its GROUP BY collapses every
        ' qualifying pay row of a contract into one row.
        sSQL = sSQL & "   FROM (SELECT " & pNomeTabTemp & ".CDMATRICULA, "
        sSQL = sSQL & "                " & pNomeTabTemp & ".SQCONTRATO, "
        sSQL = sSQL & "                CASE "
        sSQL = sSQL & "                   WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 2 THEN 7 "
        sSQL = sSQL & "                   WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 3 THEN 8 "
        sSQL = sSQL & "                END AS LINHA  "
        sSQL = sSQL & "           FROM " & pNomeTabTemp
        sSQL = sSQL & "          INNER JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = " & pNomeTabTemp & ".cdMatricula  "
        sSQL = sSQL & "                                       AND FF.SqContrato = " & pNomeTabTemp & ".SqContrato  "
        ' Only type 9 calculation rows with a positive sqHabilitacao qualify.
        sSQL = sSQL & "          WHERE FF.tpcalculo = 9  "
        sSQL = sSQL & "            AND FF.sqHabilitacao > 0  "
        ' Situation 2 is matched only against DORVOLIX_VERBAS_ANEXO type code 2 items, and situation 3
        ' only against type code 3.
        sSQL = sSQL & "            AND ((" & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 2 "
        sSQL = sSQL & "            AND   FF.cdVerba IN (SELECT cd_Verba "
        sSQL = sSQL & "                                   FROM DORVOLIX_VERBAS_ANEXO VA "
        sSQL = sSQL & "                                  INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA) "
        sSQL = sSQL & "                                  WHERE TV.CODIGO = 2)) "
        sSQL = sSQL & "             OR  (" & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 3 "
        sSQL = sSQL & "            AND   FF.cdVerba IN (SELECT cd_Verba "
        sSQL = sSQL & "                                   FROM DORVOLIX_VERBAS_ANEXO VA "
        sSQL = sSQL & "                                  INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA) "
        sSQL = sSQL & "                                  WHERE TV.CODIGO = 3))) "
        ' The competence must equal the first of PData's month. A pay row with any other
        ' competence date fails this test.
        sSQL = sSQL & "            AND FF.dtCompetencia = " & sData

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' Grouping by contract and situation makes a contract with three qualifying pay items
        ' still add exactly 1 to QTDE. funSQLSelecao's text is placed before this inner GROUP BY,
        ' so it filters the inner query.
        sSQL = sSQL & "          GROUP BY " & pNomeTabTemp & ".CDMATRICULA, " & pNomeTabTemp & ".SQCONTRATO, " & pNomeTabTemp & ".inSituacaoFuncional) A "
        sSQL = sSQL & "  GROUP BY LINHA "
        sSQL = sSQL & "  ORDER BY 1  "

        If Not RsAponsentadosPensionistas.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsAponsentadosPensionistas = Nothing
        End If

        '.. Retorna ReurordSet
        ObtemQtdeComplementacaoAponsentadosPensionistas = RsAponsentadosPensionistas
        RsAponsentadosPensionistas = Nothing
    End Function

    Public Function ObtemDespesaRealizadaAponsentadosPensionistas(pNomeTabTemp As String,
                                                                   ByVal pDataIni As Date,
                                                                   ByVal PDataFim As Date,
                                                                   dadosSelecaoFuncionario As Seleciona) As clsContainer
        Dim sSQL As String = ""
        Dim RsDespAponsentadosPensionistasAtivos As clsContainer = New clsContainer
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        ' Both bounds keep their exact day and are used only for the BETWEEN windows below.
        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & " SELECT CASE    "
        ' No header or link join is made, so the lines come straight from the situation column.
        sSQL = sSQL & "           WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 2 THEN 4"
        sSQL = sSQL & "           WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 3 THEN 5"
        sSQL = sSQL & "        END AS LINHA, "
        '.. Soma Valor com Sinal Especial, considerando campo inRetificacao e Categoria da Verba
        sSQL = sSQL & "        COALESCE(SUM(FF.VLMENSAL *"
        ' There is no pay item 1004 factor here. Only the category rule flips the sign, so a
        ' category D row of 80 flagged 'C' adds -80 and a category V row of 80 flagged 'D' adds
        ' -80.
        sSQL = sSQL & "                     CASE WHEN ((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D')) THEN"
        sSQL = sSQL & "                        -1"
        sSQL = sSQL & "                     ELSE "
        sSQL = sSQL & "                        1"
        sSQL = sSQL & "                     END), 0) AS VALORTOTAL "
        sSQL = sSQL & "   FROM " & pNomeTabTemp
        sSQL = sSQL & "  INNER JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQL = sSQL & "                               AND FF.SqContrato = " & pNomeTabTemp & ".SqContrato "
        sSQL = sSQL & "  INNER JOIN VERBA V ON V.cdVerba = FF.cdVerba "

        '.. Faz left join com Cálculo Geral para retirar cedidos que são incluídos quando roda Normal
        sSQL = sSQL & "   LEFT JOIN FICHAFINANCEIRA FFI ON FFI.cdMatricula = FF.cdMatricula"
        ' The LEFT join pairs each pay row with any type 1 or type 6 row of the same contract,
        ' competence and pay item that has a positive sqHabilitacao. A type 1 or 6 row can match
        ' itself.
        sSQL = sSQL & "                                AND FFI.sqContrato = FF.sqContrato"
        sSQL = sSQL & "                                AND FFI.dtCompetencia = FF.dtCompetencia"
        sSQL = sSQL & "                                AND FFI.sqHabilitacao > 0"
        sSQL = sSQL & "                                AND FFI.cdVerba = FF.cdVerba"
        sSQL = sSQL & "                                AND FFI.tpCalculo IN (1, 6)"

        '..Aposentados e Pensionistas
        sSQL = sSQL & "  WHERE " & pNomeTabTemp & ".INSITUACAOFUNCIONAL <> 1 "
        ' Together with the next line, types 1, 6 and 9 are windowed by dtCompetencia, and types 2
        ' and 10 by dtPagamento.
        sSQL = sSQL & "    AND ((FF.tpCalculo IN (1, 6, 9) AND (FF.dtCompetencia BETWEEN " & sDataIni & " AND " & sDataFim & "))"
        sSQL = sSQL & "     OR  (FF.tpCalculo IN (2, 10) AND (FF.dtPagamento BETWEEN " & sDataIni & " AND " & sDataFim & ")))"
        ' Rows without a positive sqHabilitacao are excluded.
        sSQL = sSQL & "    AND FF.sqHabilitacao > 0 "
        ' Category D rows count only when listed in DORVOLIX_VERBAS_ANEXO under type code 1.
        sSQL = sSQL & "    AND ((V.tpCategoria IN ('V', 'P'))"
        sSQL = sSQL & "     OR  (FF.cdVerba IN (SELECT cd_Verba"
        sSQL = sSQL & "                           FROM DORVOLIX_VERBAS_ANEXO VA"
        sSQL = sSQL & "                          INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA)"
        sSQL = sSQL & "                          WHERE TV.CODIGO = 1)))"
        ' FFI can only hold types 1 or 6, so each joined pair is kept when FF has the same type as
        ' FFI, or when FFI matched nothing. A type 9 row paired with a type 1 row of the same item
        ' and month is dropped, and a type 1 row paired with itself is kept.
        sSQL = sSQL & "    AND (((FFI.tpCalculo <> 9) AND (FF.tpCalculo = FFI.tpCalculo)) OR (FFI.cdVerba is null))"

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        ' One row per situation value.
        sSQL = sSQL & "  GROUP BY " & pNomeTabTemp & ".inSituacaoFuncional"
        sSQL = sSQL & "  ORDER BY 1 "

        ' Returns Nothing when the load reports failure.
        If Not RsDespAponsentadosPensionistasAtivos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsDespAponsentadosPensionistasAtivos = Nothing
        End If

        ObtemDespesaRealizadaAponsentadosPensionistas = RsDespAponsentadosPensionistasAtivos
        RsDespAponsentadosPensionistasAtivos = Nothing
    End Function

    Public Function ObtemDespesaRealizadaComplementacaoAponsentadosPensionistas(pNomeTabTemp As String,
                                                                              ByVal pDataIni As Date,
                                                                              ByVal PDataFim As Date,
                                                                              dadosSelecaoFuncionario As Seleciona) As clsContainer
        Dim sSQL As String = ""
        Dim RsDespComplementacaoAponsentadosPensionistasAtivos As clsContainer = New clsContainer
        Dim sDataIni As String = "#" & VB6Methods.Format6(pDataIni, "mm/dd/yyyy", 0, 0) & "#"
        Dim sDataFim As String = "#" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"

        '..Monta SELECT
        sSQL = sSQL & "SELECT CASE "
        ' Only situations 2 and 3 can reach this CASE, because of the situation and item filter
        ' below.
        sSQL = sSQL & "          WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 2 THEN 7 "
        sSQL = sSQL & "          WHEN " & pNomeTabTemp & ".inSituacaoFuncional = 3 THEN 8 "
        sSQL = sSQL & "       END AS LINHA,  "
        '.. Soma Valor com Sinal Especial, considerando campo inRetificacao e Categoria da Verba
        sSQL = sSQL & "       COALESCE(SUM(FF.VLMENSAL *"
        ' Same category sign rule as the retiree expense: category D flagged 'C' and category P or
        ' V flagged 'D' count negative.
        sSQL = sSQL & "                    CASE WHEN ((V.TpCategoria = 'D' AND FF.inRetificacao = 'C') OR (V.TpCategoria IN ('P', 'V') AND FF.inRetificacao = 'D')) THEN"
        sSQL = sSQL & "                       -1"
        sSQL = sSQL & "                    ELSE "
        sSQL = sSQL & "                       1"
        sSQL = sSQL & "                    END), 0) AS VALORTOTAL "
        sSQL = sSQL & "  FROM " & pNomeTabTemp
        sSQL = sSQL & " INNER JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = " & pNomeTabTemp & ".cdMatricula "
        sSQL = sSQL & "                              AND FF.SqContrato = " & pNomeTabTemp & ".SqContrato "
        sSQL = sSQL & " INNER JOIN VERBA V ON V.cdVerba = FF.cdVerba "

        '.. Faz left join com Cálculo Geral para retirar cedidos que são incluídos quando roda Normal
        sSQL = sSQL & "  LEFT JOIN FICHAFINANCEIRA FFI ON FFI.cdMatricula = FF.cdMatricula"
        sSQL = sSQL & "                               AND FFI.sqContrato = FF.sqContrato"
        sSQL = sSQL & "                               AND FFI.dtCompetencia = FF.dtCompetencia"
        sSQL = sSQL & "                               AND FFI.sqHabilitacao > 0"
        sSQL = sSQL & "                               AND FFI.cdVerba = FF.cdVerba"
        sSQL = sSQL & "                               AND FFI.tpCalculo IN (1, 6)"

        ' Types 1, 6 and 9 are windowed by competence date, and types 2 and 10 by payment date.
        ' There is no separate situation test, since the item filter below already ties each row
        ' to situation 2 or 3.
        sSQL = sSQL & " WHERE ((FF.tpCalculo IN (1, 6, 9) AND (FF.dtCompetencia BETWEEN " & sDataIni & " AND " & sDataFim & "))"
        sSQL = sSQL & "    OR  (FF.tpCalculo IN (2, 10) AND (FF.dtPagamento BETWEEN " & sDataIni & " AND " & sDataFim & ")))"
        sSQL = sSQL & "   AND FF.sqHabilitacao > 0  "
        ' Each situation is matched only with its own anexo type code, so a situation 2 contract's
        ' type 3 items are not summed.
        sSQL = sSQL & "   AND ((" & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 2 "
        sSQL = sSQL & "   AND   FF.cdVerba IN (SELECT cd_Verba "
        sSQL = sSQL & "                          FROM DORVOLIX_VERBAS_ANEXO VA "
        sSQL = sSQL & "                         INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA) "
        sSQL = sSQL & "                         WHERE TV.CODIGO = 2)) "
        sSQL = sSQL & "    OR  (" & pNomeTabTemp & ".INSITUACAOFUNCIONAL = 3 "
        sSQL = sSQL & "   AND   FF.cdVerba IN (SELECT cd_Verba "
        sSQL = sSQL & "                          FROM DORVOLIX_VERBAS_ANEXO VA "
        sSQL = sSQL & "                         INNER JOIN DORVOLIX_TIPO_VERBA TV ON (TV.ID = VA.ID_DORVOLIX_TIPO_VERBA) "
        sSQL = sSQL & "                         WHERE TV.CODIGO = 3))) "
        ' Same rule as the retiree expense: a pair is kept when FF has the same type as its type 1
        ' or 6 match, or when no such match exists.
        sSQL = sSQL & "    AND (((FFI.tpCalculo <> 9) AND (FF.tpCalculo = FFI.tpCalculo)) OR (FFI.cdVerba is null))"

        '..Aplica Filtros
        sSQL &= funSQLSelecao(pNomeTabTemp, dadosSelecaoFuncionario)

        sSQL = sSQL & " GROUP BY " & pNomeTabTemp & ".inSituacaoFuncional  "
        sSQL = sSQL & " ORDER BY 1 "

        ' A failed load makes the method return Nothing.
        If Not RsDespComplementacaoAponsentadosPensionistasAtivos.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            RsDespComplementacaoAponsentadosPensionistasAtivos = Nothing
        End If

        ObtemDespesaRealizadaComplementacaoAponsentadosPensionistas = RsDespComplementacaoAponsentadosPensionistasAtivos
        RsDespComplementacaoAponsentadosPensionistasAtivos = Nothing
    End Function
End Class
