' Lists the retentions of movements dated within a chosen period in the glfGridEmpenhos grid, each
' with its supplier, payment data and outstanding balance, and shows three totals in labels. One
' query, built from the filter fields, reads the retention rows into snpConsulta. For each row a
' second query into snpConsulta2 computes vlAPagar and finds a payment movement, and further
' queries read the supplier and paid amount through glbSnapShot. Every statement is built in the
' shared glbSQL string, so each one is built and run before the next. Rows gather in clsEmpenhos,
' whose fields are declared before the first Insert and which is replaced by a new container at
' the end.
Imports SULibrary
Imports VBLibrary

Partial Class frmConsultaEmpenhosretencao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Works in three stages. First, one query fetches every retention in the period. Second, one
    ''' balance query runs for each retention row. Third, supplier and payment lookups run for each
    ''' row that is kept. Any failed query restores the default mouse pointer and leaves the method
    ''' at once. An empty first result shows a message and clears the form instead of filling the
    ''' grid.
    ''' </summary>
    Private Sub carregarOpcaoAPagar()
        ' Receives the balance query of the current retention row. It is reassigned on every pass
        ' of the loop and closed only after the loop ends.
        Dim snpConsulta2 As DAORecordset
        ' Receives the dsTipo label chosen at the end of each kept row.
        Dim evText As String = ""
        ' Holds the cdFornecedor read for the current row until it is written to cdCredor, after
        ' both payment branches have run.
        Dim evValue As Double
        ' These six variables keep the key of the last row that received a vlAPagar value.
        ' Together they decide whether the next row repeats that key and must carry 0 instead.
        Dim intDtAnoEmissao As Short
        Dim strNrEmpenho As String = ""
        Dim intNrSequenciaSubempenho As Integer
        Dim intIdEmpenho As Short
        Dim intCdUnidadeGestora As Short
        Dim intnrSequenciaLiquidacao As Integer

        ' Selects one row per retention in retencaoempenho, joined to the movement it refers to.
        ' Each row carries the movement date, the empenho key, the retention value, code and
        ' account, and a resource source looked up per row.
        glbSQL = "SELECT m.cdunidadegestora,"
        glbSQL = glbSQL & "  m.dtmovimento,"
        glbSQL = glbSQL & "  m.nrempenho,"
        glbSQL = glbSQL & "  m.dtanoemissao,"
        glbSQL = glbSQL & "  re.vlretencao,"
        glbSQL = glbSQL & "  re.cdretencao,"
        glbSQL = glbSQL & "  re.idConta,"
        glbSQL = glbSQL & "  re.cdConta,"
        ' The movement date is returned a second time under the alias dataEmissao. The ORDER BY
        ' appended after a possible UNION ALL sorts on this output column name.
        glbSQL = glbSQL & "  m.dtMovimento as dataEmissao,"
        glbSQL = glbSQL & "  re.idempenho,"
        glbSQL = glbSQL & "  re.nrsequenciasubempenho,"
        ' The resource source comes from Empenho when the retention's idempenho is 1 and from
        ' Empenhoextra for any other value. The match is on number, emission year and unit, and
        ' the column is NULL when no header matches.
        glbSQL = glbSQL & "  CASE WHEN re.idempenho = 1 THEN (SELECT cdfonterecurso"
        glbSQL = glbSQL & "                                   FROM Empenho e"
        glbSQL = glbSQL & "                                   WHERE e.nrempenho = m.nrempenho"
        glbSQL = glbSQL & "                                      AND e.dtanoemissao = m.dtanoemissao"
        glbSQL = glbSQL & "                                      AND e.cdunidadegestora = m.cdunidadegestora)"
        glbSQL = glbSQL & "                             ELSE (SELECT cdfonterecurso"
        glbSQL = glbSQL & "                                   FROM Empenhoextra e"
        glbSQL = glbSQL & "                                   WHERE e.nrempenho = m.nrempenho"
        glbSQL = glbSQL & "                                      AND e.dtanoemissao = m.dtanoemissao"
        glbSQL = glbSQL & "                                      AND e.cdunidadegestora = m.cdunidadegestora)"
        glbSQL = glbSQL & "                             END as cdfonterecurso,"
        ' The movement's sequence is exposed as nrsequencialiquidacao. The loop below passes it
        ' into every follow-up query, where it is matched against nrSequenciaSistema or
        ' nrsequencia of related movements.
        glbSQL = glbSQL & "     m.nrsequencia as nrsequencialiquidacao,"
        glbSQL = glbSQL & "     re.nrSequenciaPagamento"
        glbSQL = glbSQL & " FROM retencaoempenho re"
        ' The join requires equal unit, idEmpenho, emission year and empenho number. It also
        ' requires the retention's nrsequencialiquidacao to equal the movement's nrsequencia. So a
        ' retention pairs only with the movement it names, and retentions with no such movement in
        ' movimento drop out of this half.
        glbSQL = glbSQL & "  INNER JOIN movimento m"
        glbSQL = glbSQL & "     ON (re.cdunidadegestora = m.cdunidadegestora"
        glbSQL = glbSQL & "     AND re.idEmpenho = m.idEmpenho"
        glbSQL = glbSQL & "     AND re.dtanoemissao = m.dtanoemissao"
        glbSQL = glbSQL & "     AND re.nrempenho = m.nrempenho"
        glbSQL = glbSQL & "     AND re.nrsequencialiquidacao = m.nrsequencia)"
        ' The unit field doubles as a mode switch. 9999 joins UnidadeGestora without picking one
        ' unit, and 9998 adds the idTipoInstituicao IN (1,2,7) restriction. Any other value is
        ' applied further down as an exact unit filter. Val turns empty or non-numeric text into
        ' 0.
        If Val(mskcdUG.Text) = 9999 Then
            glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & "                          AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        ElseIf Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON e.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & "                          AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & "                          AND Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & "                          AND idTipoInstituicao IN (1,2,7)"
        End If
        ' Only movements whose dtMovimento lies inside the period, both ends included, are kept.
        ' Dates are written as #mm/dd/yyyy# literals, so the month always comes first whatever the
        ' regional settings.
        glbSQL = glbSQL & " WHERE M.dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"

        ' With optListar(2) selected, a movement is kept only if its empenho header was itself
        ' issued within the same period. Empenho is checked for idEmpenho 1 and EmpenhoExtra for
        ' idEmpenho 2. A movement with any other idEmpenho fails both tests and is dropped.
        If optListar(2).Value Then
            glbSQL = glbSQL & " AND ((M.idEmpenho = 1 AND EXISTS (SELECT cdUnidadeGestora"
            glbSQL = glbSQL & "                                   FROM Empenho"
            glbSQL = glbSQL & "                                   WHERE Empenho.cdUnidadeGestora = M.cdUnidadeGestora"
            glbSQL = glbSQL & "                                      AND Empenho.dtAnoEmissao = M.dtAnoEmissao"
            glbSQL = glbSQL & "                                      AND Empenho.nrEmpenho = M.nrEmpenho"
            glbSQL = glbSQL & "                                      AND Empenho.dtEmissaoEmpenho BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "       )"
            glbSQL = glbSQL & "   OR (M.idEmpenho = 2 AND EXISTS (SELECT cdUnidadeGestora"
            glbSQL = glbSQL & "                                   FROM EmpenhoExtra"
            glbSQL = glbSQL & "                                   WHERE EmpenhoExtra.cdUnidadeGestora = M.cdUnidadeGestora"
            glbSQL = glbSQL & "                                      AND EmpenhoExtra.dtAnoEmissao = M.dtAnoEmissao"
            glbSQL = glbSQL & "                                      AND EmpenhoExtra.nrEmpenho = M.nrEmpenho"
            glbSQL = glbSQL & "                                      AND EmpenhoExtra.dtEmissaoEmpenho BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "       )"
            glbSQL = glbSQL & "     )"
        End If

        ' The account filter is skipped when the field is empty or its numeric value equals
        ' locTodasFonteRecurso. Otherwise only retentions posted to that cdConta remain.
        If mskcdConta.Text <> "" And Not Val(mskcdConta.Text) = locTodasFonteRecurso Then
            glbSQL = glbSQL & " AND Re.cdConta = " & Val(mskcdConta.Text)
        End If

        ' The creditor filter follows the same rule but applies to the movement's cdFornecedor
        ' rather than to the retention.
        If mskcdCredor.Text <> "" And Not Val(mskcdCredor.Text) = locTodasFonteRecurso Then
            glbSQL = glbSQL & " AND m.cdFornecedor = " & Val(mskcdCredor.Text)
        End If

        ' There is no empty-text check here. An empty field gives Val 0, so this filter is added
        ' unless locTodasFonteRecurso is 0. The CASE repeats the one in the select list because
        ' the WHERE clause cannot refer to the cdfonterecurso alias.
        If Val(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
            glbSQL = glbSQL & "  AND CASE WHEN re.idempenho = 1 THEN (SELECT cdfonterecurso"
            glbSQL = glbSQL & "                                       FROM Empenho e"
            glbSQL = glbSQL & "                                       WHERE e.nrempenho = m.nrempenho"
            glbSQL = glbSQL & "                                          AND e.dtanoemissao = m.dtanoemissao"
            glbSQL = glbSQL & "                                          AND e.cdunidadegestora = m.cdunidadegestora)"
            glbSQL = glbSQL & "                                 ELSE (SELECT cdfonterecurso"
            glbSQL = glbSQL & "                                       FROM Empenhoextra e"
            glbSQL = glbSQL & "                                       WHERE e.nrempenho = m.nrempenho"
            glbSQL = glbSQL & "                                          AND e.dtanoemissao = m.dtanoemissao"
            glbSQL = glbSQL & "                                          AND e.cdunidadegestora = m.cdunidadegestora)"
            glbSQL = glbSQL & "                                  END = " & Val(mskCdFonteRecurso.Text)
        End If

        ' Outside the two special codes, the retention must belong to exactly the unit typed. An
        ' empty field therefore filters on unit 0.
        If Not Val(mskcdUG.Text) = 9999 And Not Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & " AND RE.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        ' Retentions with a zero or negative vlretencao never reach the listing.
        glbSQL = glbSQL & "     AND re.vlretencao > 0 "

        ' Grouping on every selected key column, plus m.nrsequencia and m.vlmovimento, collapses
        ' result rows that repeat all these values into a single row.
        glbSQL = glbSQL & " GROUP BY m.cdunidadegestora,"
        glbSQL = glbSQL & "          m.dtmovimento,"
        glbSQL = glbSQL & "          m.nrsequencia,"
        glbSQL = glbSQL & "          m.nrempenho,"
        glbSQL = glbSQL & "          m.dtanoemissao,"
        glbSQL = glbSQL & "          vlretencao,"
        glbSQL = glbSQL & "          re.cdretencao,"
        glbSQL = glbSQL & "          re.idConta,"
        glbSQL = glbSQL & "          re.cdConta,"
        glbSQL = glbSQL & "          m.dtMovimento,"
        glbSQL = glbSQL & "          re.idempenho,"
        glbSQL = glbSQL & "          re.nrsequenciasubempenho,"
        glbSQL = glbSQL & "          m.vlmovimento,"
        glbSQL = glbSQL & "          re.nrSequenciaPagamento"


        ' A second half over movimentorestos is added unless both ends of the period fall in the
        ' year glbExercicio. For example, with glbExercicio equal to E, a period running from a
        ' date in year E-1 to one in year E adds this half. A period wholly inside year E does
        ' not.
        If Not (Year(locdtInicial) = glbExercicio And Year(locdtFinal) = glbExercicio) Then
            glbSQL = glbSQL & " UNION ALL"
            ' UNION ALL pairs columns by position and keeps duplicates across the halves. This
            ' column list must therefore stay in the same order, and with the same types, as the
            ' first SELECT.
            glbSQL = glbSQL & " SELECT m.cdunidadegestora,"
            glbSQL = glbSQL & "  m.dtmovimento,"
            glbSQL = glbSQL & "  m.nrempenho,"
            glbSQL = glbSQL & "  m.dtanoemissao,"
            glbSQL = glbSQL & "  re.vlretencao,"
            glbSQL = glbSQL & "  re.cdretencao,"
            glbSQL = glbSQL & "  re.idConta,"
            glbSQL = glbSQL & "  re.cdConta,"
            glbSQL = glbSQL & "  m.dtMovimento as dataEmissao,"
            glbSQL = glbSQL & "  re.idempenho,"
            glbSQL = glbSQL & "  re.nrsequenciasubempenho,"
            glbSQL = glbSQL & "  CASE WHEN re.idempenho = 1 THEN (SELECT cdfonterecurso"
            glbSQL = glbSQL & "                                   FROM Empenho e"
            glbSQL = glbSQL & "                                   WHERE e.nrempenho = m.nrempenho"
            glbSQL = glbSQL & "                                      AND e.dtanoemissao = m.dtanoemissao"
            glbSQL = glbSQL & "                                      AND e.cdunidadegestora = m.cdunidadegestora)"
            glbSQL = glbSQL & "                              ELSE (SELECT cdfonterecurso"
            glbSQL = glbSQL & "                                    FROM empenhoextra e"
            glbSQL = glbSQL & "                                    WHERE e.nrempenho = m.nrempenho"
            glbSQL = glbSQL & "                                       AND e.dtanoemissao = m.dtanoemissao"
            glbSQL = glbSQL & "                                       AND e.cdunidadegestora = m.cdunidadegestora)"
            glbSQL = glbSQL & "                               END as cdfonterecurso,"
            glbSQL = glbSQL & "  m.nrsequencia as nrsequencialiquidacao,"
            glbSQL = glbSQL & "  re.nrSequenciaPagamento "
            glbSQL = glbSQL & " FROM retencaoempenho re "
            ' Here the retention is matched to movimentorestos instead of movimento, using the
            ' same five-column key.
            glbSQL = glbSQL & " INNER JOIN movimentorestos m "
            glbSQL = glbSQL & "     ON re.cdunidadegestora = m.cdunidadegestora "
            glbSQL = glbSQL & "     AND re.idEmpenho = m.idEmpenho "
            glbSQL = glbSQL & "     AND re.dtanoemissao = m.dtanoemissao "
            glbSQL = glbSQL & "     AND re.nrempenho = m.nrempenho"
            glbSQL = glbSQL & "     AND re.nrsequencialiquidacao = m.nrsequencia "
            ' Everything from here to the grouping repeats the first half: the unit switch, date
            ' range, optional header filter, the account, creditor, source and unit filters, and
            ' the positive-retention rule. A change to one half has to be made in the other too,
            ' or the halves select different retentions.
            If Val(mskcdUG.Text) = 9999 Then
                glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "                           AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            ElseIf Val(mskcdUG.Text) = 9998 Then
                glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON e.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "                           AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "                           AND Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "                           AND idTipoInstituicao IN (1,2,7)"
            End If
            ' In this half the period applies to the movimentorestos date.
            glbSQL = glbSQL & " WHERE M.dtMovimento BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"

            If optListar(2).Value Then
                glbSQL = glbSQL & " AND ((M.idEmpenho = 1 AND EXISTS (SELECT cdUnidadeGestora"
                glbSQL = glbSQL & "                                   FROM Empenho"
                glbSQL = glbSQL & "                                   WHERE Empenho.cdUnidadeGestora = M.cdUnidadeGestora"
                glbSQL = glbSQL & "                                      AND Empenho.dtAnoEmissao = M.dtAnoEmissao"
                glbSQL = glbSQL & "                                      AND Empenho.nrEmpenho = M.nrEmpenho"
                glbSQL = glbSQL & "                                      AND Empenho.dtEmissaoEmpenho BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "       )"
                glbSQL = glbSQL & "   OR (M.idEmpenho = 2 AND EXISTS (SELECT cdUnidadeGestora"
                glbSQL = glbSQL & "                                   FROM EmpenhoExtra"
                glbSQL = glbSQL & "                                   WHERE EmpenhoExtra.cdUnidadeGestora = M.cdUnidadeGestora"
                glbSQL = glbSQL & "                                      AND EmpenhoExtra.dtAnoEmissao = M.dtAnoEmissao"
                glbSQL = glbSQL & "                                      AND EmpenhoExtra.nrEmpenho = M.nrEmpenho"
                glbSQL = glbSQL & "                                      AND EmpenhoExtra.dtEmissaoEmpenho BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "       )"
                glbSQL = glbSQL & "     )"
            End If

            If mskcdConta.Text <> "" And Not Val(mskcdConta.Text) = locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND Re.cdConta = " & Val(mskcdConta.Text)
            End If

            If mskcdCredor.Text <> "" And Not Val(mskcdCredor.Text) = locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND m.cdFornecedor = " & Val(mskcdCredor.Text)
            End If

            If Val(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & "  AND CASE WHEN re.idempenho = 1 THEN (SELECT cdfonterecurso"
                glbSQL = glbSQL & "                                       FROM Empenho e"
                glbSQL = glbSQL & "                                       WHERE e.nrempenho = m.nrempenho"
                glbSQL = glbSQL & "                                         AND e.dtanoemissao = m.dtanoemissao"
                glbSQL = glbSQL & "                                         AND e.cdunidadegestora = m.cdunidadegestora)"
                glbSQL = glbSQL & "                                 ELSE (SELECT cdfonterecurso"
                glbSQL = glbSQL & "                                       FROM Empenhoextra e"
                glbSQL = glbSQL & "                                       WHERE e.nrempenho = m.nrempenho"
                glbSQL = glbSQL & "                                          AND e.dtanoemissao = m.dtanoemissao"
                glbSQL = glbSQL & "                                          AND e.cdunidadegestora = m.cdunidadegestora)"
                glbSQL = glbSQL & "                                 END = " & Val(mskCdFonteRecurso.Text)
            End If

            If Not Val(mskcdUG.Text) = 9999 And Not Val(mskcdUG.Text) = 9998 Then
                glbSQL = glbSQL & " AND RE.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            glbSQL = glbSQL & "     AND re.vlretencao > 0 "

            ' The grouping mirrors the first half column for column, so identical rows collapse
            ' the same way in both.
            glbSQL = glbSQL & " GROUP BY m.cdunidadegestora,"
            glbSQL = glbSQL & "          m.dtmovimento,"
            glbSQL = glbSQL & "          m.nrsequencia,"
            glbSQL = glbSQL & "          m.nrempenho,"
            glbSQL = glbSQL & "          m.dtanoemissao,"
            glbSQL = glbSQL & "          vlretencao,"
            glbSQL = glbSQL & "          re.cdretencao,"
            glbSQL = glbSQL & "          re.idConta,"
            glbSQL = glbSQL & "          re.cdConta,"
            glbSQL = glbSQL & "          m.dtMovimento,"
            glbSQL = glbSQL & "          re.idempenho,"
            glbSQL = glbSQL & "          re.nrsequenciasubempenho,"
            glbSQL = glbSQL & "          m.vlmovimento,"
            glbSQL = glbSQL & "          re.nrSequenciaPagamento"
        End If

        ' With optListar(2) selected, the statement stays unordered and the grid is sorted after
        ' loading instead. Otherwise rows come back by unit, movement date, emission year, number
        ' and subempenho. The repeated-key check in the loop compares each row only with the row
        ' before it.
        If Not optListar(2).Value Then
            glbSQL = glbSQL & " ORDER BY cdunidadegestora,"
            glbSQL = glbSQL & "          dataEmissao,"
            glbSQL = glbSQL & "          dtanoemissao,"
            glbSQL = glbSQL & "          nrempenho,"
            glbSQL = glbSQL & "          nrSequenciaSubempenho"
        End If

        ' On failure the default mouse pointer is restored and the method returns before any field
        ' is declared or any row is inserted.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpConsulta) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' No retention matched the filters. The user is told so, focus returns to the unit field,
        ' and the form is cleared before returning.
        If snpConsulta.EOF Then
            supSMsgBox("Não há Empenhos " & locMsg & " com retenções no período selecionado.", vbInformation + vbOKOnly)
            supVoltaCampo(mskcdUG)
            supLimpaForm(Me)
            Exit Sub
        End If

        ' Declares the fourteen columns the grid will receive; this must happen before the first
        ' Insert below. Because clsEmpenhos is replaced by a new container at the end of the
        ' method, each call declares these fields again on an empty container.
        clsEmpenhos.AddField("cdUnidadeGestora", enuContainerDataType.cttInteger)
        clsEmpenhos.AddField("dtMovimento", enuContainerDataType.cttDate)
        clsEmpenhos.AddField("dtPagamento", enuContainerDataType.cttDate)
        clsEmpenhos.AddField("cdContaPagamento", enuContainerDataType.cttInteger)
        clsEmpenhos.AddField("cdRetencao", enuContainerDataType.cttInteger)
        clsEmpenhos.AddField("cdCredor", enuContainerDataType.cttInteger)
        clsEmpenhos.AddField("nrEmpenhoFormatado", enuContainerDataType.cttString)
        clsEmpenhos.AddField("nrEmpenho", enuContainerDataType.cttString)
        clsEmpenhos.AddField("dtAnoEmissao", enuContainerDataType.cttInteger)
        clsEmpenhos.AddField("nrSequenciaSubempenho", enuContainerDataType.cttInteger)
        clsEmpenhos.AddField("dsTipo", enuContainerDataType.cttString)
        clsEmpenhos.AddField("vlRetido", enuContainerDataType.cttCurrency)
        clsEmpenhos.AddField("vlPago", enuContainerDataType.cttCurrency)
        clsEmpenhos.AddField("vlAPagar", enuContainerDataType.cttCurrency)

        ' Resets the last-key trackers before the first row, so the first row is compared against
        ' these starting values rather than against a key left from an earlier call.
        intDtAnoEmissao = 0
        strNrEmpenho = ""
        intNrSequenciaSubempenho = 0
        intIdEmpenho = 0
        intCdUnidadeGestora = 0
        intnrSequenciaLiquidacao = 0

        ' Handles each retention row in turn. Rows that fail a check jump to ProximoRegistro, so
        ' MoveNext still runs and the loop never stays on the same row.
        While (Not snpConsulta.EOF)

            ' Four cases select the balance query. idEmpenho 1 in year glbExercicio reads
            ' movimento directly, and idEmpenho 1 from another year reads
            ' dataview_saldo_empenho_restos. Any other idEmpenho from another year combines
            ' dataview_movimento_restos with dataview_movimento, and any other idEmpenho in the
            ' current year reads dataview_movimento. Every case returns vlAPagar and at least one
            ' payment sequence, with all sums limited to locdtPeriodoAte.
            If snpConsulta("idEmpenho").Value = 1 Then
                If snpConsulta("dtAnoEmissao").Value = glbExercicio Then
                    ' vlapagar starts from the liquidation's own vlmovimento and subtracts type
                    ' 441 and 444 movements that point at it through nrsequenciasistema. It then
                    ' subtracts net payments and retentions on zero-valued payments, and adds back
                    ' certain type 446 movements. Example: 1000 liquidated, 100 under 441/444, 700
                    ' paid with 50 reversed, and 30 retained on a zero-valued payment give 1000 -
                    ' 100 - 650 + 0 - 30 = 220.
                    glbSQL = "SELECT vlmovimento "
                    glbSQL = glbSQL & " - COALESCE ((SELECT Sum(vlmovimento)"
                    glbSQL = glbSQL & "              FROM movimento estornoliquidacao"
                    glbSQL = glbSQL & "              WHERE estornoliquidacao.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "                 AND estornoliquidacao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND estornoLiquidacao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND estornoLiquidacao.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                 AND estornoliquidacao.inmovimentorestos = 0"
                    glbSQL = glbSQL & "                 AND estornoliquidacao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                 AND estornoliquidacao.cdtipomovimento IN (441,444)),0)"
                    ' The payment sums are correlated to the outer movimento row through
                    ' movimento.nrSequencia. They therefore follow the liquidation chosen in the
                    ' outer WHERE rather than a literal value.
                    glbSQL = glbSQL & " - ( COALESCE ((SELECT Sum (vlmovimento)"
                    glbSQL = glbSQL & "                FROM movimento pagto"
                    glbSQL = glbSQL & "                WHERE pagto.nrsequenciasistema = movimento.nrSequencia"
                    glbSQL = glbSQL & "                   AND pagto.cdunidadegestora = movimento.cdunidadegestora"
                    glbSQL = glbSQL & "                   AND pagto.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                   AND pagto.inmovimentorestos = 0"
                    glbSQL = glbSQL & "                   AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                   AND pagto.cdtipomovimento IN (445, 453)),0)"
                    ' Type 446 and 454 reversals linked to those payments reduce the subtracted
                    ' amount, so a reversed payment no longer lowers the balance.
                    glbSQL = glbSQL & " - COALESCE ((SELECT Sum (estornopagto.vlmovimento)"
                    glbSQL = glbSQL & "              FROM movimento pagto"
                    glbSQL = glbSQL & "                 INNER JOIN movimento estornoPagto ON "
                    glbSQL = glbSQL & "                    estornopagto.nrsequenciasistema = pagto.nrsequencia "
                    glbSQL = glbSQL & "                    AND pagto.cdunidadegestora = estornopagto.cdunidadegestora "
                    glbSQL = glbSQL & "                    AND pagto.nrEmpenho = estornopagto.nrEmpenho "
                    glbSQL = glbSQL & "              WHERE pagto.nrsequenciasistema = movimento.nrSequencia"
                    glbSQL = glbSQL & "                 AND pagto.cdunidadegestora = movimento.cdunidadegestora"
                    glbSQL = glbSQL & "                 AND pagto.inmovimentorestos = 0"
                    glbSQL = glbSQL & "                 AND estornoPagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                 AND pagto.cdtipomovimento IN (445, 453)"
                    glbSQL = glbSQL & "                 AND estornopagto.cdtipomovimento in (446, 454)),0))"
                    ' Adds back type 446 movements. These hang off retentions, other than types
                    ' 472 and 473, of type 445 or 453 payments whose cdcontacontabil is 0.
                    glbSQL = glbSQL & " + COALESCE((SELECT Sum(estornoretencao.vlmovimento)"
                    glbSQL = glbSQL & "             FROM movimento pagto"
                    glbSQL = glbSQL & "             INNER JOIN movimento retencao"
                    glbSQL = glbSQL & "                 ON pagto.nrsequencia = retencao.nrsequenciasistema "
                    glbSQL = glbSQL & "                 AND pagto.cdunidadegestora = retencao.cdunidadegestora "
                    glbSQL = glbSQL & "                 AND pagto.nrEmpenho = retencao.nrEmpenho "
                    glbSQL = glbSQL & "             INNER JOIN movimento estornoretencao ON "
                    glbSQL = glbSQL & "                 retencao.nrsequencia = estornoretencao.nrsequenciasistema"
                    glbSQL = glbSQL & "                 AND retencao.cdunidadegestora = estornoretencao.cdunidadegestora "
                    glbSQL = glbSQL & "                 AND retencao.nrEmpenho = estornoretencao.nrEmpenho "
                    glbSQL = glbSQL & "             WHERE pagto.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "                 AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND estornoretencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND estornoretencao.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                 AND estornoretencao.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                 AND Retencao.cdTipoMovimento NOT IN (472,473)"
                    glbSQL = glbSQL & "                 AND EstornoRetencao.cdTipoMovimento NOT IN (472,473)"
                    glbSQL = glbSQL & "                 AND pagto.inmovimentorestos = 0"
                    glbSQL = glbSQL & "                 AND pagto.cdtipomovimento IN (445, 453)"
                    glbSQL = glbSQL & "                 AND pagto.cdcontacontabil = 0"
                    glbSQL = glbSQL & "                 AND estornoretencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                 AND estornoretencao.cdtipomovimento = 446),0)"
                    ' Subtracts retentions attached to payments whose own vlmovimento is 0. A
                    ' zero-valued payment therefore still lowers the balance by what it retained.
                    glbSQL = glbSQL & " - (SELECT Sum (retencao.vlmovimento)"
                    glbSQL = glbSQL & "    FROM movimento pagtozerado"
                    glbSQL = glbSQL & "    INNER JOIN movimento retencao ON "
                    glbSQL = glbSQL & "        retencao.nrsequenciasistema = pagtozerado.nrsequencia "
                    glbSQL = glbSQL & "        AND retencao.cdunidadegestora = pagtozerado.cdunidadegestora "
                    glbSQL = glbSQL & "        AND retencao.nrEmpenho = pagtozerado.nrEmpenho "
                    glbSQL = glbSQL & "    WHERE pagtozerado.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "        AND pagtozerado.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "        AND retencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "        AND retencao.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "        AND retencao.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "        AND Retencao.cdTipoMovimento NOT IN (472,473)"
                    glbSQL = glbSQL & "        AND pagtozerado.inmovimentorestos = 0"
                    glbSQL = glbSQL & "        AND pagtozerado.cdtipomovimento IN (445, 453)"
                    glbSQL = glbSQL & "        AND retencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "        AND pagtozerado.vlmovimento = 0) vlapagar,"
                    ' nrSequenciaPagamento picks a nonzero 445 or 453 payment of this liquidation
                    ' that still exceeds its 446 or 454 reversals up to locdtPeriodoAte. It is
                    ' NULL when no such payment exists. Without an ORDER BY, TOP 1 leaves it to
                    ' the database which qualifying payment comes first.
                    glbSQL = glbSQL & " (   SELECT TOP 1 pagto.nrsequencia"
                    glbSQL = glbSQL & "     FROM movimento pagto"
                    glbSQL = glbSQL & "     WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "        AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "        AND pagto.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "        AND pagto.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "        AND pagto.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "        AND pagto.cdtipomovimento IN (445, 453)"
                    glbSQL = glbSQL & "        AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "        AND pagto.vlmovimento <> 0"
                    glbSQL = glbSQL & "     GROUP BY pagto.nrsequencia"
                    ' HAVING keeps only a payment whose value still exceeds its reversals. A
                    ' payment of 300 reversed by 300 nets 0 and is excluded, while one reversed by
                    ' 100 remains with 200.
                    glbSQL = glbSQL & "     HAVING ( Sum (pagto.vlmovimento) - (SELECT COALESCE (Sum (estorno.vlmovimento),0)"
                    glbSQL = glbSQL & "        FROM movimento estorno"
                    glbSQL = glbSQL & "        WHERE estorno.nrSequenciaSistema = pagto.nrSequencia"
                    glbSQL = glbSQL & "           AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "           AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "           AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "           AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "           AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "           AND estorno.cdtipomovimento IN ( 446, 454 )) ) > 0) as nrSequenciaPagamento,"
                    ' The current year is returned as dtAnoPagamento, so this case offers the same
                    ' column as the restos case. The payment lookup reads this column to choose
                    ' between movimento and movimentorestos.
                    glbSQL = glbSQL & glbExercicio & " as dtAnoPagamento"
                    glbSQL = glbSQL & " FROM movimento"
                    ' The outer row is the liquidation movement itself: type 440 or 443, idempenho
                    ' 1, and nrsequencia equal to the retention's liquidation sequence. When that
                    ' movement is missing or dated after locdtPeriodoAte, the result is empty and
                    ' the retention is skipped.
                    glbSQL = glbSQL & " WHERE movimento.cdtipomovimento IN (440,443)"
                    glbSQL = glbSQL & "   AND movimento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "   AND movimento.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   AND movimento.idempenho = 1"
                    glbSQL = glbSQL & "   AND nrsequencia = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "   AND nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "   AND dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                Else
                    ' For emission years other than glbExercicio, the balance comes from
                    ' dataview_saldo_empenho_restos. It is the liquidation's
                    ' liquidated-less-reversal amount, minus linked liquidated amounts, net
                    ' payments, and net retentions on zero-valued payments. Abs makes each linked
                    ' sum subtract as a positive amount whatever sign the view stores. Example:
                    ' 800 liquidated, 500 paid with 100 reversed, 20 retained with 5 reversed give
                    ' 800 - 400 - 15 = 385.
                    glbSQL = "select (coalesce(sum(ser.vlliquidadomenosestorno),0) "
                    glbSQL = glbSQL & " - COALESCE((SELECT Abs(Sum(ser.vlliquidadomenosestorno))"
                    glbSQL = glbSQL & "             FROM dataview_saldo_empenho_restos ser"
                    glbSQL = glbSQL & "             WHERE ser.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "                 AND ser.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND ser.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                 AND ser.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                 AND ser.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND ser.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value & "),0))"
                    ' Net payments are the vlpagomenosestorno of nonzero payment rows, minus the
                    ' absolute sum of the entries that point back at those payments.
                    glbSQL = glbSQL & " - (COALESCE((SELECT Sum(vlpagomenosestorno)"
                    glbSQL = glbSQL & " FROM dataview_saldo_empenho_restos pagamento"
                    glbSQL = glbSQL & " WHERE pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "     AND pagamento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "     AND pagamento.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "     AND pagamento.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "     AND pagamento.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "     AND pagamento.vlPagoMenosEstorno <> 0"
                    glbSQL = glbSQL & "     AND pagamento.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#),0) "
                    glbSQL = glbSQL & " - COALESCE((SELECT abs(Sum (pagamentoEstorno.vlpagomenosestorno))"
                    glbSQL = glbSQL & "             FROM dataview_saldo_empenho_restos pagamento"
                    glbSQL = glbSQL & "             INNER JOIN dataview_saldo_empenho_restos pagamentoEstorno"
                    glbSQL = glbSQL & "                 ON pagamento.nrsequencia = pagamentoEstorno.nrSequenciaSistema "
                    glbSQL = glbSQL & "                 AND pagamento.cdUnidadeGestora = pagamentoEstorno.cdUnidadeGestora "
                    glbSQL = glbSQL & "                 AND pagamento.nrEmpenho = pagamentoEstorno.nrEmpenho "
                    glbSQL = glbSQL & "             WHERE pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "                 AND pagamentoEstorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND pagamentoEstorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                 AND pagamentoEstorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND pagamentoEstorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                 AND pagamento.vlPagoMenosEstorno <> 0"
                    glbSQL = glbSQL & "                 AND pagamento.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#),0))"
                    ' Retentions are subtracted only for payments whose vlpagomenosestorno is 0.
                    ' They are taken net of the absolute sum of their reversals.
                    glbSQL = glbSQL & " - ( COALESCE(( SELECT Sum (retencao.vlretencaomenosestorno)"
                    glbSQL = glbSQL & "                FROM dataview_saldo_empenho_restos pagamento"
                    glbSQL = glbSQL & "                   INNER JOIN dataview_saldo_empenho_restos retencao"
                    glbSQL = glbSQL & "                      ON retencao.nrsequenciasistema = pagamento.nrsequencia "
                    glbSQL = glbSQL & "                      AND retencao.cdunidadegestora = pagamento.cdunidadegestora "
                    glbSQL = glbSQL & "                      AND retencao.nrEmpenho = pagamento.nrEmpenho "
                    glbSQL = glbSQL & "                WHERE pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "                    AND pagamento.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                    AND pagamento.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                    AND pagamento.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                    AND pagamento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                    AND retencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                    AND retencao.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                    AND retencao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                    AND pagamento.vlpagomenosestorno = 0"
                    glbSQL = glbSQL & "                    AND retencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#),0) "
                    glbSQL = glbSQL & " - COALESCE ((SELECT abs(Sum (estornoretencao.vlretencaomenosestorno))"
                    glbSQL = glbSQL & "              FROM dataview_saldo_empenho_restos pagamento"
                    glbSQL = glbSQL & "                 INNER JOIN dataview_saldo_empenho_restos retencao"
                    glbSQL = glbSQL & "                    ON retencao.nrsequenciasistema = pagamento.nrsequencia "
                    glbSQL = glbSQL & "                    AND retencao.cdunidadegestora = pagamento.cdunidadegestora "
                    glbSQL = glbSQL & "                    AND retencao.nrEmpenho = pagamento.nrEmpenho "
                    glbSQL = glbSQL & "                 INNER JOIN dataview_saldo_empenho_restos estornoretencao"
                    glbSQL = glbSQL & "                    ON estornoretencao.nrsequenciasistema = retencao.nrsequencia "
                    glbSQL = glbSQL & "                    AND estornoretencao.cdunidadegestora = retencao.cdunidadegestora "
                    glbSQL = glbSQL & "                    AND estornoretencao.nrEmpenho = retencao.nrEmpenho "
                    glbSQL = glbSQL & "              WHERE pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "                 AND pagamento.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND pagamento.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                 AND pagamento.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                 AND pagamento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND retencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND retencao.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                 AND retencao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND retencao.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                 AND estornoretencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                 AND estornoretencao.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                 AND estornoretencao.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                 AND estornoretencao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                 AND pagamento.vlpagomenosestorno = 0"
                    glbSQL = glbSQL & "                 AND estornoretencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#),0)) as vlAPagar,"

                    ' Picks a payment in the view with a positive vlPagoMenosEstorno that still
                    ' exceeds the absolute sum of the entries pointing back at it up to
                    ' locdtPeriodoAte. The result is NULL when none is left.
                    glbSQL = glbSQL & " (SELECT TOP 1 pagto.nrsequencia"
                    glbSQL = glbSQL & "  FROM dataview_saldo_empenho_restos pagto"
                    glbSQL = glbSQL & "  WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "     AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "     AND pagto.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "     AND pagto.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "     AND pagto.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "     AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "     AND pagto.vlPagoMenosEstorno > 0"
                    glbSQL = glbSQL & " GROUP BY pagto.nrsequencia"
                    glbSQL = glbSQL & " HAVING ( Sum(pagto.vlPagoMenosEstorno) - (SELECT COALESCE (abs(Sum (estorno.vlPagoMenosEstorno)),0)"
                    glbSQL = glbSQL & "                                           FROM dataview_saldo_empenho_restos estorno"
                    glbSQL = glbSQL & "                                           WHERE estorno.nrSequenciaSistema = pagto.nrSequencia"
                    glbSQL = glbSQL & "                                               AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                                               AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                                               AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                                               AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                                               AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#) ) > 0)     AS nrsequenciapagamento,"

                    ' dtAnoPagamento repeats the same selection but returns the year of the
                    ' qualifying payment. The payment lookup compares this year with glbExercicio
                    ' to choose between movimento and movimentorestos.
                    glbSQL = glbSQL & " (SELECT TOP 1 pagto.dtAnoMovimento"
                    glbSQL = glbSQL & "  FROM dataview_saldo_empenho_restos pagto"
                    glbSQL = glbSQL & "  WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "     AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "     AND pagto.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "     AND pagto.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "     AND pagto.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "     AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "     AND pagto.vlPagoMenosEstorno > 0"
                    glbSQL = glbSQL & " GROUP BY pagto.nrsequencia, pagto.dtAnoMovimento"
                    glbSQL = glbSQL & " HAVING ( Sum(pagto.vlPagoMenosEstorno) - (SELECT COALESCE (abs(Sum (estorno.vlPagoMenosEstorno)),0)"
                    glbSQL = glbSQL & "                                           FROM dataview_saldo_empenho_restos estorno"
                    glbSQL = glbSQL & "                                           WHERE estorno.nrSequenciaSistema = pagto.nrSequencia"
                    glbSQL = glbSQL & "                                              AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "                                              AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                    glbSQL = glbSQL & "                                              AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "                                              AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "                                              AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#) ) > 0) AS dtAnoPagamento"

                    ' The outer row is the view entry whose nrSequencia is the liquidation itself,
                    ' filtered by unit, empenho key and idEmpenho up to locdtPeriodoAte. Because
                    ' the select is an ungrouped aggregate, it always returns one row, starting
                    ' from 0 when nothing matches.
                    glbSQL = glbSQL & " FROM dataview_saldo_empenho_restos ser"
                    glbSQL = glbSQL & " WHERE ser.nrSequencia = " & snpConsulta("nrSequenciaLiquidacao").Value
                    glbSQL = glbSQL & "   AND ser.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & "   AND ser.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   AND ser.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                    glbSQL = glbSQL & "   AND ser.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                    glbSQL = glbSQL & "   AND ser.idEmpenho = " & snpConsulta("idEmpenho").Value
                End If
            ElseIf snpConsulta("dtAnoEmissao").Value <> glbExercicio Then
                ' Starts from the liquidation's vlmovimento in dataview_movimento_restos. It
                ' subtracts net type 453 payments and net retentions from that view, then net
                ' payments found in dataview_movimento. Example: 900 liquidated, 400 paid with 50
                ' reversed, 30 retained with 10 reversed, and 100 paid in the current view give
                ' 900 - 350 - 20 - 100 = 430.
                glbSQL = "SELECT COALESCE (Sum(mr.vlmovimento), 0)"
                glbSQL = glbSQL & " - ((SELECT COALESCE(Sum (m.vlmovimento), 0)"
                glbSQL = glbSQL & "       FROM dataview_movimento_restos m"
                glbSQL = glbSQL & "      WHERE m.idempenho = 2"
                glbSQL = glbSQL & "        AND m.cdtipomovimento = 453"
                glbSQL = glbSQL & "        AND m.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "        AND m.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "        AND m.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "        AND m.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "        AND m.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & ")"
                ' Type 454 reversals are found through their nrsequenciasistema pointing at a
                ' payment of this liquidation. They reduce the payment total that is subtracted.
                glbSQL = glbSQL & " - (SELECT COALESCE (Sum (estornopagamento.vlmovimento),0)"
                glbSQL = glbSQL & "      FROM dataview_movimento_restos pagamento"
                glbSQL = glbSQL & "    INNER JOIN dataview_movimento_restos estornopagamento"
                glbSQL = glbSQL & "        ON (estornopagamento.nrsequenciasistema = pagamento.nrsequencia"
                glbSQL = glbSQL & "        AND estornopagamento.cdunidadegestora = pagamento.cdunidadegestora )"
                glbSQL = glbSQL & "    WHERE estornopagamento.idEmpenho = 2"
                glbSQL = glbSQL & "      AND estornopagamento.cdtipomovimento IN ( 454 )"
                glbSQL = glbSQL & "      AND estornopagamento.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "      AND estornopagamento.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "      AND estornopagamento.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "      AND estornopagamento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "      AND pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "))"
                ' Retentions here are type 453 entries with cdhistoricosistema 455 that hang off a
                ' payment of this liquidation. Their type 454 reversals with cdhistoricosistema
                ' 456 are deducted before the net retention is subtracted.
                glbSQL = glbSQL & " - ((SELECT COALESCE (Sum (retencao.vlmovimento),0)"
                glbSQL = glbSQL & "       FROM dataview_movimento_restos pagamento"
                glbSQL = glbSQL & "    INNER JOIN dataview_movimento_restos retencao"
                glbSQL = glbSQL & "         ON (retencao.nrsequenciasistema = pagamento.nrsequencia"
                glbSQL = glbSQL & "        AND  retencao.cdunidadegestora = pagamento.cdunidadegestora)"
                glbSQL = glbSQL & "    WHERE retencao.idEmpenho = 2"
                glbSQL = glbSQL & "      AND retencao.cdtipomovimento = 453"
                glbSQL = glbSQL & "      AND retencao.cdhistoricosistema = 455"
                glbSQL = glbSQL & "      AND retencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "      AND retencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "      AND retencao.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "      AND retencao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "      AND pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & ")"
                glbSQL = glbSQL & " - (SELECT COALESCE (Sum(estornoretencao.vlmovimento),0)"
                glbSQL = glbSQL & "     FROM dataview_movimento_restos pagamento"
                glbSQL = glbSQL & "   INNER JOIN dataview_movimento_restos retencao"
                glbSQL = glbSQL & "        ON (retencao.nrsequenciasistema = pagamento.nrsequencia"
                glbSQL = glbSQL & "       AND  retencao.cdunidadegestora = pagamento.cdunidadegestora)"
                glbSQL = glbSQL & "   INNER JOIN dataview_movimento_restos estornoretencao"
                glbSQL = glbSQL & "        ON (estornoretencao.nrsequenciasistema = retencao.nrsequencia"
                glbSQL = glbSQL & "       AND  estornoretencao.cdunidadegestora = retencao.cdunidadegestora)"
                glbSQL = glbSQL & "   WHERE estornoretencao.idEmpenho = 2"
                glbSQL = glbSQL & "     AND retencao.cdtipomovimento = 453"
                glbSQL = glbSQL & "     AND retencao.cdhistoricosistema = 455"
                glbSQL = glbSQL & "     AND estornoretencao.cdtipomovimento = 454"
                glbSQL = glbSQL & "     AND estornoretencao.cdhistoricosistema = 456"
                glbSQL = glbSQL & "     AND retencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "     AND retencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "     AND retencao.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "     AND retencao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "     AND pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "))"

                ' Payments of the same liquidation recorded in dataview_movimento are subtracted
                ' as well, net of their type 454 reversals. Payments made in the current year
                ' therefore also lower the balance.
                glbSQL = glbSQL & " - ((SELECT COALESCE(Sum(m.vlmovimento),0)"
                glbSQL = glbSQL & "       FROM dataview_movimento m"
                glbSQL = glbSQL & "      WHERE m.idempenho = 2"
                glbSQL = glbSQL & "        AND m.cdtipomovimento = 453"
                glbSQL = glbSQL & "        AND m.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "        AND m.cdunidadegestora = 0"
                glbSQL = glbSQL & "        AND m.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "        AND m.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "        AND m.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & ") "
                glbSQL = glbSQL & " - (SELECT COALESCE (Sum (estornopagamento.vlmovimento),0)"
                glbSQL = glbSQL & "      FROM dataview_movimento pagamento"
                glbSQL = glbSQL & "         INNER JOIN dataview_movimento estornopagamento "
                glbSQL = glbSQL & "             ON (estornopagamento.nrSequenciaSistema = pagamento.nrSequencia "
                glbSQL = glbSQL & "            AND  estornopagamento.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                glbSQL = glbSQL & "     WHERE estornopagamento.idEmpenho = 2"
                glbSQL = glbSQL & "       AND pagamento.cdtipomovimento = 453"
                glbSQL = glbSQL & "       AND estornopagamento.cdtipomovimento = 454"
                glbSQL = glbSQL & "       AND estornopagamento.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "       AND estornopagamento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "       AND estornopagamento.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "       AND estornopagamento.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "       AND pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & ")) AS vlapagar,"

                ' nrSequenciaPagamentoOrcamentario searches movimento, and
                ' nrSequenciaPagamentoRestos searches movimentorestos, using the same
                ' net-of-reversal test. Either may be NULL. The payment lookup prefers the restos
                ' sequence whenever it is present.
                glbSQL = glbSQL & " (SELECT TOP 1 pagto.nrsequencia"
                glbSQL = glbSQL & "    FROM movimento pagto"
                glbSQL = glbSQL & "   WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                glbSQL = glbSQL & "     AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "     AND pagto.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "     AND pagto.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "     AND pagto.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "     AND pagto.cdtipomovimento IN (445, 453)"
                glbSQL = glbSQL & "     AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "     AND pagto.vlmovimento <> 0"
                glbSQL = glbSQL & " GROUP BY pagto.nrsequencia"
                glbSQL = glbSQL & " HAVING ( Sum(pagto.vlmovimento) - (SELECT COALESCE (Sum(estorno.vlmovimento),0)"
                glbSQL = glbSQL & "                                      FROM movimento estorno"
                glbSQL = glbSQL & "                                     WHERE estorno.nrSequenciaSistema = pagto.nrSequencia"
                glbSQL = glbSQL & "                                       AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                                       AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "                                       AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "                                       AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "                                       AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                                       AND estorno.cdtipomovimento IN ( 446, 454 )) ) > 0) AS nrSequenciaPagamentoOrcamentario,"

                glbSQL = glbSQL & " (SELECT TOP 1 pagto.nrsequencia"
                glbSQL = glbSQL & "    FROM movimentorestos pagto"
                glbSQL = glbSQL & "   WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                glbSQL = glbSQL & "     AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "     AND pagto.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "     AND pagto.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "     AND pagto.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "     AND pagto.cdtipomovimento IN ( 445, 453 )"
                glbSQL = glbSQL & "     AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "     AND pagto.vlmovimento <> 0"
                glbSQL = glbSQL & " GROUP BY pagto.nrsequencia"
                glbSQL = glbSQL & " HAVING ( Sum(pagto.vlmovimento) - (SELECT COALESCE (Sum (estorno.vlmovimento),0)"
                glbSQL = glbSQL & "                                      FROM movimentorestos estorno"
                glbSQL = glbSQL & "                                     WHERE estorno.nrSequenciaSistema = pagto.nrSequencia"
                glbSQL = glbSQL & "                                       AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                                       AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "                                       AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "                                       AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "                                       AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                                       AND estorno.cdtipomovimento IN ( 446, 454 )) ) > 0) AS nrSequenciaPagamentoRestos"
                ' The outer row is the liquidation entry in dataview_movimento_restos, found by
                ' its nrsequencia. As an ungrouped aggregate it always returns one row, and with
                ' no matching liquidation the starting amount is 0 because of the COALESCE.
                glbSQL = glbSQL & "  FROM dataview_movimento_restos mr"
                glbSQL = glbSQL & " WHERE mr.idempenho = 2"
                glbSQL = glbSQL & "   AND mr.nrsequencia = " & snpConsulta("nrSequenciaLiquidacao").Value
                glbSQL = glbSQL & "   AND mr.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   AND mr.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "   AND mr.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "   AND mr.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
            Else

                ' Covers current-year empenhos with an idEmpenho other than 1, using
                ' dataview_movimento and movimento. The balance is the liquidation's vlmovimento
                ' minus type 453 payments net of their 446/454 reversals, minus type 453
                ' retentions net of their type 454 reversals. Example: 600 liquidated, 300 paid,
                ' 40 retained with 10 reversed give 600 - 300 - 30 = 270.
                glbSQL = "SELECT Sum (vlmovimento) - ( COALESCE ((SELECT Sum (vlmovimento)"
                glbSQL = glbSQL & "   FROM dataview_movimento"
                glbSQL = glbSQL & "  WHERE idEmpenho = 2"
                glbSQL = glbSQL & "    AND dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "    AND cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "    AND cdtipomovimento = 453"
                glbSQL = glbSQL & "    AND nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "    AND dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "    AND nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0) "
                ' Reversals are read from movimento, linked to payments of type 445 or 453 with a
                ' nonzero value. They reduce the payment total that is subtracted.
                glbSQL = glbSQL & "                                - (SELECT coalesce(Sum(estorno.vlmovimento),0)"
                glbSQL = glbSQL & "                                     FROM movimento pagto"
                glbSQL = glbSQL & "                                    INNER JOIN movimento estorno"
                glbSQL = glbSQL & "                                       ON (estorno.nrsequenciasistema = pagto.nrsequencia"
                glbSQL = glbSQL & "                                      AND  estorno.cdunidadegestora = pagto.cdunidadegestora)"
                glbSQL = glbSQL & "                                    WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                glbSQL = glbSQL & "                                      AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                                      AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "                                      AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "                                      AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "                                      AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                                      AND pagto.cdtipomovimento IN ( 445, 453 )"
                glbSQL = glbSQL & "                                      AND pagto.vlmovimento <> 0"
                glbSQL = glbSQL & "                                      AND estorno.cdtipomovimento IN ( 446, 454 )) ) "
                ' Retentions hang off a type 453 payment through nrsequenciasistema and are
                ' subtracted net of their type 454 reversals.
                glbSQL = glbSQL & " - (COALESCE ((SELECT Sum(retencao.vlmovimento)"
                glbSQL = glbSQL & "                  FROM dataview_movimento pagamento"
                glbSQL = glbSQL & "                 INNER JOIN dataview_movimento retencao"
                glbSQL = glbSQL & "                    ON (pagamento.cdunidadegestora = retencao.cdunidadegestora"
                glbSQL = glbSQL & "                   AND  pagamento.nrsequencia = retencao.nrsequenciasistema)"
                glbSQL = glbSQL & "                WHERE pagamento.idempenho = 2"
                glbSQL = glbSQL & "                  AND retencao.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                  AND retencao.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                  AND pagamento.cdtipomovimento = 453"
                glbSQL = glbSQL & "                  AND retencao.cdtipomovimento = 453"
                glbSQL = glbSQL & "                  AND retencao.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "                  AND retencao.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "                  AND retencao.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "                  AND pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0) "
                glbSQL = glbSQL & " - COALESCE ((SELECT Sum (estorno.vlmovimento)"
                glbSQL = glbSQL & "                FROM dataview_movimento pagamento"
                glbSQL = glbSQL & "              INNER JOIN dataview_movimento retencao"
                glbSQL = glbSQL & "                ON (pagamento.cdunidadegestora = retencao.cdunidadegestora and pagamento.nrsequencia = retencao.nrsequenciasistema)"
                glbSQL = glbSQL & "              INNER JOIN dataview_movimento estorno"
                glbSQL = glbSQL & "                ON (estorno.nrsequenciasistema = retencao.nrsequencia"
                glbSQL = glbSQL & "                AND  estorno.cdunidadegestora = retencao.cdunidadegestora)"
                glbSQL = glbSQL & "              WHERE estorno.idempenho = 2"
                glbSQL = glbSQL & "                AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                AND retencao.cdtipomovimento = 453"
                glbSQL = glbSQL & "                AND pagamento.cdtipomovimento = 453"
                glbSQL = glbSQL & "                AND pagamento.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "                AND pagamento.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "                AND pagamento.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "                AND pagamento.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                AND pagamento.nrsequenciasistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                glbSQL = glbSQL & "                AND estorno.cdtipomovimento = 454),0) ) AS vlapagar,"

                ' Only a movimento payment is searched for here.
                glbSQL = glbSQL & " (SELECT TOP 1 pagto.nrsequencia"
                glbSQL = glbSQL & "     FROM Movimento pagto"
                glbSQL = glbSQL & "   WHERE pagto.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                glbSQL = glbSQL & "     AND pagto.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "     AND pagto.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "     AND pagto.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "     AND pagto.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "     AND pagto.cdtipomovimento IN (445, 453)"
                glbSQL = glbSQL & "     AND pagto.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "     AND pagto.vlmovimento <> 0"
                glbSQL = glbSQL & "    GROUP BY pagto.nrsequencia"
                glbSQL = glbSQL & "    HAVING (Sum(pagto.vlmovimento) - (SELECT COALESCE (Sum (estorno.vlmovimento),0)"
                glbSQL = glbSQL & "                                      FROM Movimento estorno"
                glbSQL = glbSQL & "                                      WHERE estorno.nrSequenciaSistema = pagto.nrSequencia"
                glbSQL = glbSQL & "                                         AND estorno.cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "                                         AND estorno.nrempenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                glbSQL = glbSQL & "                                         AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                glbSQL = glbSQL & "                                         AND estorno.dtanoemissao = " & snpConsulta("dtAnoEmissao").Value
                glbSQL = glbSQL & "                                         AND estorno.dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                                         AND estorno.cdtipomovimento IN (446, 454)) ) > 0) as nrSequenciaPagamentoOrcamentario,"
                ' nrSequenciaPagamentoRestos is returned as NULL, so this case exposes the same
                ' columns as the previous one and the payment lookup always takes the movimento
                ' path.
                glbSQL = glbSQL & "  null as nrSequenciaPagamentoRestos"

                ' An ungrouped Sum over the liquidation row always yields one row. Its Sum is NULL
                ' when the liquidation is missing or dated after locdtPeriodoAte.
                glbSQL = glbSQL & "  FROM dataview_movimento"
                glbSQL = glbSQL & "  WHERE idEmpenho = 2"
                glbSQL = glbSQL & "   AND dtmovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   AND cdunidadegestora = " & snpConsulta("cdUnidadeGestora").Value
                glbSQL = glbSQL & "   AND nrsequencia = " & snpConsulta("nrSequenciaLiquidacao").Value

            End If

            ' Uses the same failure handling as the main query. On success snpConsulta2 holds the
            ' balance row for this retention.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpConsulta2) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty balance result leaves the retention out of the grid.
            If Not snpConsulta2.EOF Then

                ' A retention is listed when its vlAPagar is nonzero, or always when optListar(2)
                ' is selected. In the default mode, retentions whose balance is 0 are dropped.
                If Not snpConsulta2("vlAPagar").Value = 0 OrElse optListar(2).Value Then

                    If snpConsulta("idEmpenho").Value = 1 Then

                        ' The supplier comes from the Empenho header. In optListar(2) mode the
                        ' header must also have been issued within the period, repeating the rule
                        ' of the main query.
                        glbSQL = " SELECT cdFornecedor"
                        glbSQL = glbSQL & "   FROM EMPENHO"
                        glbSQL = glbSQL & "  WHERE nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                        glbSQL = glbSQL & "    AND dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & ""
                        glbSQL = glbSQL & "    AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value
                        If optListar(2).Value Then
                            glbSQL = glbSQL & " and dtEmissaoEmpenho between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        ' This call passes no recordset, and the code reads its result from
                        ' glbSnapShot. Every later call of this shape works the same way, so each
                        ' result has to be read before the next such call.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        ' A retention without a header is skipped before any row is inserted, so
                        ' clsEmpenhos never receives an entry for it.
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            GoTo ProximoRegistro
                        End If

                        evValue = glbSnapShot("cdFornecedor").Value
                        glbSnapShot.Close()
                        ' Insert runs only once the supplier is known. All FieldByName assignments
                        ' from here to dsTipo are made after it.
                        clsEmpenhos.Insert()

                        ' The current-year payment lookup is used when the empenho was issued in
                        ' glbExercicio, or when it is from another year but the chosen payment's
                        ' dtAnoPagamento is glbExercicio. Otherwise the lookup below, which
                        ' combines the restos and current views, is used.
                        If snpConsulta("dtAnoEmissao").Value = glbExercicio Or (snpConsulta("dtAnoEmissao").Value <> glbExercicio And snpConsulta2("dtAnoPagamento").Value = glbExercicio) Then
                            ' With no payment sequence, the row gets vlPago 0 and no payment date
                            ' or account.
                            If Not (IsNull(snpConsulta2("nrSequenciaPagamento").Value)) Then

                                ' Takes the date and cdContaContabil from the payment movement
                                ' itself. vlPago sums every 445, 453 and 536 payment that points
                                ' at this liquidation, less their 446, 454 and 537 reversals, up
                                ' to locdtPeriodoAte. Example: payments of 400 and 300 with a 50
                                ' reversal give vlPago 650, whichever payment supplied the date.
                                glbSQL = " SELECT dtmovimento,"
                                glbSQL = glbSQL & " cdContaContabil,"
                                glbSQL = glbSQL & " coalesce((select sum(vlMovimento)"
                                glbSQL = glbSQL & "  from DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "  where nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "    and dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "    and idEmpenho = 1"
                                glbSQL = glbSQL & "    and cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "    and dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "    and cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "    and nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0)"
                                glbSQL = glbSQL & " - Coalesce((select sum(estorno.vlmovimento)"
                                glbSQL = glbSQL & "     from DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "     inner join dataview_movimento estorno "
                                glbSQL = glbSQL & "       on (estorno.nrSequenciaSistema = pagamento.nrSequencia and estorno.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                                glbSQL = glbSQL & " where pagamento.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and pagamento.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   and pagamento.idEmpenho = 1"
                                glbSQL = glbSQL & "   and pagamento.cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "   and estorno.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "   and pagamento.cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "   and pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                                glbSQL = glbSQL & "   and estorno.cdTipoMovimento in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.cdHistoricoSistema in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                                glbSQL = glbSQL & "   and estorno.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & "),0) as vlPago"
                                glbSQL = glbSQL & " FROM Movimento"
                                glbSQL = glbSQL & " WHERE nrSequencia = " & snpConsulta2("nrSequenciaPagamento").Value
                                glbSQL = glbSQL & "   AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                ' The payment's date, account and vlPago are written to the row
                                ' just inserted.
                                clsEmpenhos.FieldByName("dtPagamento").AsDate = glbSnapShot("dtMovimento").Value
                                clsEmpenhos.FieldByName("cdContaPagamento").AsInteger = glbSnapShot("cdContaContabil").Value
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = glbSnapShot("vlPago").Value

                            Else
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = 0
                            End If
                        Else
                            If Not (IsNull(snpConsulta2("nrSequenciaPagamento").Value)) Then

                                ' For payments in movimentorestos, vlPago adds two net amounts.
                                ' One is the 445, 453 and 536 payments less their 446, 454 and 537
                                ' reversals in DATAVIEW_MOVIMENTO_RESTOS. The other is the 445 and
                                ' 453 payments less their 446 and 454 reversals in
                                ' DATAVIEW_MOVIMENTO. Example: 200 net in the restos view plus 150
                                ' net in the current view give 350.
                                glbSQL = " SELECT dtmovimento,"
                                glbSQL = glbSQL & " cdContaContabil,"
                                glbSQL = glbSQL & " coalesce((select sum(vlMovimento)"
                                glbSQL = glbSQL & "  from DATAVIEW_MOVIMENTO_RESTOS pagamento"
                                glbSQL = glbSQL & "  where nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "    and dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "    and idEmpenho = 1"
                                glbSQL = glbSQL & "    and cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "    and dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "    and cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "    and nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0)"
                                glbSQL = glbSQL & " - Coalesce((select sum(estorno.vlmovimento)"
                                glbSQL = glbSQL & "     from DATAVIEW_MOVIMENTO_RESTOS pagamento"
                                glbSQL = glbSQL & "     inner join DATAVIEW_MOVIMENTO_RESTOS estorno "
                                glbSQL = glbSQL & "       on (estorno.nrSequenciaSistema = pagamento.nrSequencia and estorno.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                                glbSQL = glbSQL & " where pagamento.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and pagamento.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   and pagamento.idEmpenho = 1"
                                glbSQL = glbSQL & "   and pagamento.cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "   and estorno.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "   and pagamento.cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "   and pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                                glbSQL = glbSQL & "   and estorno.cdTipoMovimento in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.cdHistoricoSistema in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                                glbSQL = glbSQL & "   and estorno.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & "),0) "
                                glbSQL = glbSQL & " + coalesce((select sum(vlMovimento)"
                                glbSQL = glbSQL & "  from DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "  where nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "    and dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "    and idEmpenho = 1"
                                glbSQL = glbSQL & "    and cdTipoMovimento in (445, 453)"
                                glbSQL = glbSQL & "    and dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "    and cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "    and nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0)"
                                glbSQL = glbSQL & " - Coalesce((select sum(estorno.vlmovimento)"
                                glbSQL = glbSQL & "     from DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "     inner join dataview_movimento estorno "
                                glbSQL = glbSQL & "       on (estorno.nrSequenciaSistema = pagamento.nrSequencia and estorno.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                                glbSQL = glbSQL & " where pagamento.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and pagamento.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   and pagamento.idEmpenho = 1"
                                glbSQL = glbSQL & "   and pagamento.cdTipoMovimento in (445, 453)"
                                glbSQL = glbSQL & "   and estorno.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "   and pagamento.cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "   and pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                                glbSQL = glbSQL & "   and estorno.cdTipoMovimento in (446, 454)"
                                glbSQL = glbSQL & "   and estorno.cdHistoricoSistema in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                                glbSQL = glbSQL & "   and estorno.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & "),0) as vlPago"
                                ' The payment row comes from movimentorestos and is matched on the
                                ' full empenho key as well as the sequence and unit.
                                glbSQL = glbSQL & " from movimentorestos"
                                glbSQL = glbSQL & " Where nrSequencia = " & snpConsulta2("nrSequenciaPagamento").Value
                                glbSQL = glbSQL & "   AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value
                                glbSQL = glbSQL & "   AND nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   AND dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   AND idEmpenho = " & snpConsulta("idEmpenho").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                clsEmpenhos.FieldByName("dtPagamento").AsDate = glbSnapShot("dtMovimento").Value
                                clsEmpenhos.FieldByName("cdContaPagamento").AsInteger = glbSnapShot("cdContaContabil").Value
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = glbSnapShot("vlPago").Value

                            Else
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = 0
                            End If
                        End If
                    Else

                        ' Empenhos with any idEmpenho other than 1 take their supplier from
                        ' EMPENHOEXTRA, under the same optional period rule.
                        glbSQL = " SELECT cdFornecedor"
                        glbSQL = glbSQL & "   FROM EMPENHOEXTRA"
                        glbSQL = glbSQL & "  WHERE nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                        glbSQL = glbSQL & "    AND dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & ""
                        glbSQL = glbSQL & "    AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value
                        If optListar(2).Value Then
                            glbSQL = glbSQL & " AND dtEmissaoEmpenho between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            GoTo ProximoRegistro
                        End If

                        evValue = glbSnapShot("cdFornecedor").Value
                        glbSnapShot.Close()
                        clsEmpenhos.Insert()

                        ' The movimento payment is used when the empenho is from glbExercicio or
                        ' no movimentorestos payment was found. Only an earlier-year empenho that
                        ' has a restos payment takes the second path.
                        If snpConsulta("dtAnoEmissao").Value = glbExercicio Or IsNull(snpConsulta2("nrSequenciaPagamentoRestos").Value) Then
                            If Not (IsNull(snpConsulta2("nrSequenciaPagamentoOrcamentario").Value)) Then

                                ' Uses the same vlPago calculation as for idEmpenho 1, but with
                                ' idEmpenho 2. The account is read from cdcontrapartida of the
                                ' payment movement instead of cdContaContabil.
                                glbSQL = "SELECT dtmovimento,"
                                glbSQL = glbSQL & " cdcontrapartida,"
                                glbSQL = glbSQL & " coalesce((SELECT sum(vlMovimento)"
                                glbSQL = glbSQL & "             FROM DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "            WHERE nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "              AND dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "              AND idEmpenho = 2"
                                glbSQL = glbSQL & "              AND cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "              AND dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "              AND cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "              AND nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0)"
                                glbSQL = glbSQL & " - Coalesce((SELECT sum(estorno.vlmovimento)"
                                glbSQL = glbSQL & "               FROM DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "                 INNER JOIN dataview_movimento estorno"
                                glbSQL = glbSQL & "                   ON (estorno.nrSequenciaSistema = pagamento.nrSequencia"
                                glbSQL = glbSQL & "                  AND  estorno.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                                glbSQL = glbSQL & "               WHERE pagamento.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "                 AND pagamento.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "                 AND pagamento.idEmpenho = 2"
                                glbSQL = glbSQL & "                 AND pagamento.cdTipoMovimento IN (445, 453, 536)"
                                glbSQL = glbSQL & "                 AND estorno.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "                 AND pagamento.cdHistoricoSistema IN (445, 453, 536)"
                                glbSQL = glbSQL & "                 AND pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                                glbSQL = glbSQL & "                 AND estorno.cdTipoMovimento IN (446, 454, 537)"
                                glbSQL = glbSQL & "                 AND estorno.cdHistoricoSistema IN (446, 454, 537)"
                                glbSQL = glbSQL & "                 AND estorno.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "                 AND estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                                glbSQL = glbSQL & "                 AND estorno.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & "),0) as vlPago"
                                glbSQL = glbSQL & " FROM Movimento"
                                glbSQL = glbSQL & " WHERE nrSequencia = " & snpConsulta2("nrSequenciaPagamentoOrcamentario").Value
                                glbSQL = glbSQL & "   AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                clsEmpenhos.FieldByName("dtPagamento").AsDate = glbSnapShot("dtMovimento").Value
                                ' For these empenhos the stored payment account is
                                ' cdContrapartida.
                                clsEmpenhos.FieldByName("cdContaPagamento").AsInteger = glbSnapShot("cdContrapartida").Value
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = glbSnapShot("vlPago").Value

                            Else
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = 0
                            End If
                        Else
                            If Not (IsNull(snpConsulta2("nrSequenciaPagamentoRestos").Value)) Then

                                ' Unlike the restos lookup for idEmpenho 1, the current-view part
                                ' here also counts type 536 payments and type 537 reversals.
                                glbSQL = " SELECT dtmovimento,"
                                glbSQL = glbSQL & " cdcontrapartida,"
                                glbSQL = glbSQL & " coalesce((select sum(vlMovimento)"
                                glbSQL = glbSQL & "  from DATAVIEW_MOVIMENTO_RESTOS pagamento"
                                glbSQL = glbSQL & "  where nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "    and dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "    and idEmpenho = 2"
                                glbSQL = glbSQL & "    and cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "    and dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "    and cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "    and nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0)"
                                glbSQL = glbSQL & " - Coalesce((select sum(estorno.vlmovimento)"
                                glbSQL = glbSQL & "     from DATAVIEW_MOVIMENTO_RESTOS pagamento"
                                glbSQL = glbSQL & "     inner join DATAVIEW_MOVIMENTO_RESTOS estorno "
                                glbSQL = glbSQL & "       on (estorno.nrSequenciaSistema = pagamento.nrSequencia and estorno.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                                glbSQL = glbSQL & " where pagamento.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and pagamento.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   and pagamento.idEmpenho = 2"
                                glbSQL = glbSQL & "   and pagamento.cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "   and estorno.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "   and pagamento.cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "   and pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                                glbSQL = glbSQL & "   and estorno.cdTipoMovimento in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.cdHistoricoSistema in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                                glbSQL = glbSQL & "   and estorno.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & "),0) "
                                glbSQL = glbSQL & " + coalesce((select sum(vlMovimento)"
                                glbSQL = glbSQL & "  from DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "  where nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "    and dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "    and idEmpenho = 2"
                                glbSQL = glbSQL & "    and cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "    and dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "    and cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "    and nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value & "),0)"
                                glbSQL = glbSQL & " - Coalesce((select sum(estorno.vlmovimento)"
                                glbSQL = glbSQL & "     from DATAVIEW_MOVIMENTO pagamento"
                                glbSQL = glbSQL & "     inner join dataview_movimento estorno "
                                glbSQL = glbSQL & "       on (estorno.nrSequenciaSistema = pagamento.nrSequencia and estorno.cdUnidadeGestora = pagamento.cdUnidadeGestora)"
                                glbSQL = glbSQL & " where pagamento.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and pagamento.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   and pagamento.idEmpenho = 2"
                                glbSQL = glbSQL & "   and pagamento.cdTipoMovimento in (445, 453, 536)"
                                glbSQL = glbSQL & "   and estorno.dtMovimento <= #" & VB6Methods.Format6(locdtPeriodoAte, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & "   and pagamento.cdHistoricoSistema in (445, 453, 536)"
                                glbSQL = glbSQL & "   and pagamento.nrSequenciaSistema = " & snpConsulta("nrSequenciaLiquidacao").Value
                                glbSQL = glbSQL & "   and estorno.cdTipoMovimento in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.cdHistoricoSistema in (446, 454, 537)"
                                glbSQL = glbSQL & "   and estorno.nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   and estorno.idEmpenho = " & snpConsulta("idEmpenho").Value
                                glbSQL = glbSQL & "   and estorno.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & "),0) as vlPago"
                                glbSQL = glbSQL & " from movimentorestos"
                                glbSQL = glbSQL & " Where nrSequencia = " & snpConsulta2("nrSequenciaPagamentoRestos").Value
                                glbSQL = glbSQL & "   AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value
                                glbSQL = glbSQL & "   AND nrEmpenho = " & funSQLAjustaString(snpConsulta("nrEmpenho").Value)
                                glbSQL = glbSQL & "   AND dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                glbSQL = glbSQL & "   AND idEmpenho = " & snpConsulta("idEmpenho").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                clsEmpenhos.FieldByName("dtPagamento").AsDate = glbSnapShot("dtMovimento").Value
                                ' As in the movimento path for these empenhos, the account stored
                                ' is cdContrapartida.
                                clsEmpenhos.FieldByName("cdContaPagamento").AsInteger = glbSnapShot("cdContrapartida").Value
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = glbSnapShot("vlPago").Value
                            Else
                                clsEmpenhos.FieldByName("vlPago").AsCurrency = 0
                            End If
                        End If
                    End If

                    ' The fields common to every kept row are set after the payment branches.
                    ' evValue still holds the supplier read for this row.
                    clsEmpenhos.FieldByName("cdCredor").AsInteger = evValue
                    ' The unit code is passed through a four-digit format before being stored in
                    ' the integer field.
                    clsEmpenhos.FieldByName("cdUnidadeGestora").AsInteger = VB6Methods.Format6(snpConsulta("cdUnidadeGestora").Value, "0000", 0, 0)
                    clsEmpenhos.FieldByName("dtMovimento").AsDate = snpConsulta("dtMovimento").Value
                    clsEmpenhos.FieldByName("cdRetencao").AsInteger = snpConsulta("cdRetencao").Value
                    ' nrEmpenhoFormatado joins the emission year and the number with a slash. For
                    ' example, year E and number 123 give "E/123".
                    clsEmpenhos.FieldByName("nrEmpenhoFormatado").AsString = snpConsulta("dtAnoEmissao").Value & "/" & snpConsulta("nrEmpenho").Value
                    clsEmpenhos.FieldByName("nrEmpenho").AsString = snpConsulta("nrEmpenho").Value
                    clsEmpenhos.FieldByName("dtAnoEmissao").AsString = snpConsulta("dtAnoEmissao").Value
                    ' nrSequenciaSubempenho comes from the retention row and is part of the
                    ' repeated-key check below.
                    clsEmpenhos.FieldByName("nrSequenciaSubempenho").AsInteger = snpConsulta("nrSequenciaSubEmpenho").Value
                    ' vlRetido is the retention's own value, so every row adds to the retention
                    ' total even when its vlAPagar is 0.
                    clsEmpenhos.FieldByName("vlRetido").AsCurrency = snpConsulta("vlRetencao").Value
                    ' vlAPagar defaults to 0 and is overwritten only below, on the first row of a
                    ' new key.
                    clsEmpenhos.FieldByName("vlAPagar").AsCurrency = 0

                    ' The balance belongs to the liquidation, so only the first of consecutive
                    ' rows sharing unit, idEmpenho, year, number, subempenho and liquidation
                    ' sequence carries it. Example: three retentions of one liquidation with
                    ' balance 500 show 500, 0 and 0, and the total stays 500 instead of 1500. Only
                    ' the previous row is compared, so equal keys separated by other rows count
                    ' again.
                    If intCdUnidadeGestora <> snpConsulta("cdUnidadeGestora").Value Or intIdEmpenho <> snpConsulta("idEmpenho").Value Or intDtAnoEmissao <> snpConsulta("dtAnoEmissao").Value Or strNrEmpenho <> snpConsulta("nrEmpenho").Value Or intNrSequenciaSubempenho <> snpConsulta("nrSequenciaSubEmpenho").Value Or intnrSequenciaLiquidacao <> snpConsulta("nrSequenciaLiquidacao").Value Then
                        ' A NULL balance is stored as 0. The trackers then take this row's key.
                        clsEmpenhos.FieldByName("vlAPagar").AsCurrency = If(IsNull(snpConsulta2("vlAPagar").Value), 0, snpConsulta2("vlAPagar").Value)
                        intDtAnoEmissao = snpConsulta("dtAnoEmissao").Value
                        strNrEmpenho = snpConsulta("nrEmpenho").Value
                        intNrSequenciaSubempenho = snpConsulta("nrSequenciaSubEmpenho").Value
                        intIdEmpenho = snpConsulta("idEmpenho").Value
                        intCdUnidadeGestora = snpConsulta("cdUnidadeGestora").Value
                        intnrSequenciaLiquidacao = snpConsulta("nrSequenciaLiquidacao").Value
                    End If

                    ' dsTipo is "Orçam" for idEmpenho 1 in glbExercicio and "Extra" for idEmpenho
                    ' 2 in glbExercicio. Every other combination, including any other idEmpenho,
                    ' gives "Restos".
                    If snpConsulta("idEmpenho").Value = 1 And snpConsulta("dtAnoEmissao").Value = glbExercicio Then
                        evText = "Orçam"
                    ElseIf snpConsulta("idEmpenho").Value = 2 And snpConsulta("dtAnoEmissao").Value = glbExercicio Then
                        evText = "Extra"
                    Else
                        evText = "Restos"
                    End If
                    clsEmpenhos.FieldByName("dsTipo").AsString = evText
                End If
            End If
' Target of the skip jumps. Every path through the loop body ends here, whether or not the row was
' inserted.
ProximoRegistro:
            snpConsulta.MoveNext()
        End While

        ' With at least one row, the container is loaded and the totals are computed. With none,
        ' the empty-result message is shown only if the grid holds no data.
        If clsEmpenhos.Count > 0 Then

            ' The third argument passes whether optListar(2) is selected.
            glfGridEmpenhos.Dados.LoadFromContainer(clsEmpenhos, "", optListar(2).Value)

            If optListar(2).Value Then
                ' In optListar(2) mode the query had no ORDER BY, so the grid rows are sorted here
                ' by movement date, unit, number, year and subempenho.
                glfGridEmpenhos.Dados.OrderBy("DtMovimento,cdUnidadeGestora,nrEmpenho,dtAnoEmissao,nrSequenciaSubempenho")
            End If

            ' Atualiza is called after the optional sort and before the totals are read from the
            ' grid data.
            glfGridEmpenhos.Atualiza()
            ' Each total sums a grid column over all rows, since the condition 1=1 always holds.
            ' The format gives two decimals and digit grouping, so 1234.5 appears as 1,234.50 with
            ' the current separators.
            lblVlPagamento.Caption = VB6Methods.Format6(glfGridEmpenhos.Dados.SumWhere("vlPago", "1=1"), "###,###,###,##0.00", 0, 0)
            lblVlRetencoes.Caption = VB6Methods.Format6(glfGridEmpenhos.Dados.SumWhere("vlRetido", "1=1"), "###,###,###,##0.00", 0, 0)
            lblVlAPagar.Caption = VB6Methods.Format6(glfGridEmpenhos.Dados.SumWhere("vlAPagar", "1=1"), "###,###,###,##0.00", 0, 0)
        ElseIf glfGridEmpenhos.Dados.Count <= 0 Then
            ' Uses the same empty-result handling as after the main query: message, focus back to
            ' the unit field, form cleared.
            supSMsgBox("Não há Empenhos " & locMsg & " com retenções no período selecionado.", vbInformation + vbOKOnly)
            supVoltaCampo(mskcdUG)
            supLimpaForm(Me)
        End If

        ' A new container replaces the filled one, so the next call declares its fields on an
        ' empty container. The two recordsets are closed last.
        clsEmpenhos = Nothing
        clsEmpenhos = New clsContainer
        snpConsulta2.Close()
        snpConsulta.Close()

    End Sub

End Class
