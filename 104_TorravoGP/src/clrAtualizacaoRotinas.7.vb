' Accumulates an employee's RAIS remuneration for the base year from topic 4 payroll ledger rows.
' It stores the amounts by month in LocVlVerbaMes and adds them to the running locVlTotal.
' ApuraRemuneracaoRais relies on shared state set by the caller: snpFunc holds the current
' employee and contract with termination dates, snpFicha the ledger rows it filters, locAnoBase
' the base year, and locArrayCategoria the category of each pay item. It runs three passes in
' order: adjusted rows of calculation type 9 or 10 (or type 1 when none exist and the employee
' left in or just before the base year), then type 1 rows for months still at zero, then, for
' terminations calculated outside the base year, qualifying type 1 rows posted to the termination
' month. All passes share one sign rule and skip the same list of thirteenth-salary target items.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Callers must position snpFunc on the employee and set locAnoBase first; LocVlVerbaMes is
    ''' resized and cleared here, but locVlTotal is not reset, so it keeps whatever value the caller
    ''' left in it, and every early Exit Sub keeps what has been accumulated so far.
    ''' </summary>
    Private Sub ApuraRemuneracaoRais()
        ' Any runtime error jumps to the handler at the end, where supVerificaErro decides between
        ' retrying the statement and abandoning the method.
        On Error GoTo ApuraRemuneracaoRais_Erro
        'atualiza remuneralçao da rais
        ReDim LocVlVerbaMes(12)
        ' Set only by the second pass; the third pass stops at once when it is True, so rows found
        ' for empty months are never followed by extra termination-month rows.
        Dim locAchouRubrica As Boolean = False

        ' Topic 4 rows with calculation type 9 or 10 are the first source; a DAO Filter only
        ' affects recordsets opened from snpFicha afterwards, which is why it is reassigned before
        ' every OpenRecordset below.
        glbSQL = "  (cdTopico = 4) "
        glbSQL = glbSQL & " AND (tpCalculo = 9 or tpCalculo = 10)"
        snpFicha.Filter = glbSQL
        snpWk = snpFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        'se não estiver ajustado caso o tipo de cálculo seja 9 ou 10 tenta buscar a rais do salário base mesmo sem ser lançada]
        If Not snpWk.EOF Then
            ' Moving to the last row and back forces the snapshot to be fully read before
            ' iterating; the EOF guard is needed because an empty recordset cannot move.
            snpWk.MoveLast(0)
            snpWk.MoveFirst()
        End If

        ' Fallback: with no type 9 or 10 rows, an employee whose termination year is the base year
        ' or the one before (base 2020: 2020 or 2019) is read from type 1 rows instead; otherwise
        ' snpWk stays empty and the loop below does nothing.
        If snpWk.EOF Then
            'solicitado em Maio/2005
            If Not IsNull(snpFunc("dtRescisao").Value) Then
                If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
                    ' The empty recordset is closed before snpWk is replaced by the type 1 set.
                    snpWk.Close()
                    glbSQL = "  (cdTopico = 4) "
                    glbSQL = glbSQL & " AND (tpCalculo = 1)"
                    snpFicha.Filter = glbSQL
                    snpWk = snpFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    'se não estiver ajustado caso o tipo de cálculo seja 9 ou 10 tenta buscar a rais do salário base mesmo sem ser lançada]
                    If Not snpWk.EOF Then
                        snpWk.MoveLast(0)
                        snpWk.MoveFirst()
                    End If
                End If
            End If
        End If

        ' Each row of snpWk is accumulated only when the lookup below returns no FICHAFINANCEIRA
        ' row for the same employee, contract, payment year, payment month and pay item.
        Do While Not snpWk.EOF
            glbSQL = " SELECT FF2.*"
            glbSQL = glbSQL & " FROM FICHAFINANCEIRA FF2"
            ' The key values come from snpFunc and from the current row of snpFicha, not from
            ' snpWk, and numbers are spliced into the SQL text unquoted.
            glbSQL = glbSQL & " WHERE FF2.cdMatricula = " & snpFunc("cdMatricula").Value
            glbSQL = glbSQL & "   AND FF2.sqContrato = " & snpFunc("sqContrato").Value
            glbSQL = glbSQL & "   AND Year(FF2.dtPagamento) = " & VB6Methods.Format6(snpFicha("DtPagamento").Value, "YYYY", 0, 0)
            glbSQL = glbSQL & "   AND month(FF2.dtPagamento) = " & VB6Methods.Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
            glbSQL = glbSQL & "   AND FF2.cdverba = " & snpFicha("cdVerba").Value
            ' inRetificacao is concatenated with an empty string so a Null becomes text, and
            ' single quotes are doubled so the value stays a valid SQL literal.
            glbSQL = glbSQL & "   AND ( FF2.tpCalculo = 10 and '" & Replace(snpFicha("inRetificacao").Value & "", "'", "''") & "' = 'B' )"
            glbSQL = glbSQL & "   AND (" & snpFicha("tpCalculo").Value & " = 9 and '" & Replace(snpFicha("inRetificacao").Value & "", "'", "''") & "' <> 'B')"

            ' A failed query ends the whole method, leaving LocVlVerbaMes with only the months
            ' filled so far.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If
            ' Without a target recordset argument the query result is read from glbSnapShot; an
            ' empty result is what lets the row be counted.
            If glbSnapShot.EOF Then
                ' cdverbaDestino chooses the branch below: zero means no target item, any other
                ' value is checked against the thirteenth-salary list first.
                loccdVerba = snpWk("cdverbaDestino").Value
                ' locArrayCategoria is indexed directly by the pay item code, so it must have an
                ' entry for every cdVerba that appears.
                locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
                ' By default the amount lands in the competence month of the row.
                locMes = Month(snpWk("DtCompetencia").Value)

                'JOB 140807
                'verificar se há datas de calculo de rescisao.
                'pegar o mês de cálculo

                If Not IsNull(snpFunc("dtRescisao").Value) Then
                    If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
                        ' A competence month later than the termination month is moved back to the
                        ' termination month, but only when a calc date exists and differs from the
                        ' termination date. Example: termination 15 March, calc 10 February,
                        ' competence May gives locMes 3; with equal dates the row stays in May.
                        If locMes > Month(snpFunc("dtRescisao").Value) Then
                            If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
                                If VB6Methods.CDate6(snpFunc("dtRescisao").Value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
                                    locMes = Month(snpFunc("dtRescisao").Value)
                                End If
                            End If
                        End If
                    End If
                End If

                ' Sign rule: categories P, F and V add vlMensal unless inOperacao is "-", which
                ' subtracts; category D subtracts unless inOperacao is "-", which adds; any other
                ' category leaves both totals unchanged. Example: a D row of 200 with inOperacao
                ' "-" adds 200 to the month and to locVlTotal.
                If loccdVerba = 0 Then
                    Select Case locTpCategoria.Value
                        Case "P", "F", "V"
                            If IsNull(snpWk("inOperacao").Value) Then
                                LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                locVlTotal += snpWk("vlMensal").Value
                            ElseIf snpWk("inOperacao").Value = "-" Then
                                LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                locVlTotal -= snpWk("vlMensal").Value
                            Else
                                LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                locVlTotal += snpWk("vlMensal").Value
                            End If
                        Case "D"
                            If IsNull(snpWk("inOperacao").Value) Then
                                LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                locVlTotal -= snpWk("vlMensal").Value
                            ElseIf snpWk("inOperacao").Value = "-" Then
                                LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                locVlTotal += snpWk("vlMensal").Value
                            Else
                                LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                locVlTotal -= snpWk("vlMensal").Value
                            End If
                    End Select
                Else
                    ' Rows whose target is one of these thirteenth-salary items add nothing and
                    ' jump straight to the next row; any other non-zero target uses the same sign
                    ' rule as a zero target.
                    If loccdVerba = locVerba13_134 Or _
                       loccdVerba = locVerba13_135 Or _
                       loccdVerba = locVerba13_136 Or _
                       loccdVerba = locVerba13_137 Or _
                       loccdVerba = locVerba13_138 Or _
                       loccdVerba = locVerba13_139 Or _
                       loccdVerba = locVerba13_142 Or _
                       loccdVerba = locVerba13_143 Or _
                       loccdVerba = locVerba13_144 Or _
                       loccdVerba = locVerba13_145 Or _
                       loccdVerba = locVerba13_151 Then
                        GoTo Vai_nOperacao
                    End If

                    Select Case locTpCategoria.Value
                        Case "P", "V", "F"
                            If IsNull(snpWk("inOperacao").Value) Then
                                LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                locVlTotal += snpWk("vlMensal").Value
                            ElseIf snpWk("inOperacao").Value = "-" Then
                                LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                locVlTotal -= snpWk("vlMensal").Value
                            Else
                                LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                locVlTotal += snpWk("vlMensal").Value
                            End If
                        Case "D"
                            If IsNull(snpWk("inOperacao").Value) Then
                                LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                locVlTotal -= snpWk("vlMensal").Value
                            ElseIf snpWk("inOperacao").Value = "-" Then
                                LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                locVlTotal += snpWk("vlMensal").Value
                            Else
                                LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                locVlTotal -= snpWk("vlMensal").Value
                            End If
                    End Select
                End If
            End If
' Both the skip above and the normal flow arrive here, so the cursor always advances and the loop
' cannot stall on a row.
Vai_nOperacao:
            snpWk.MoveNext()
        Loop
        ' Closed before snpWk is reused for each month of the second pass.
        snpWk.Close()

        'verificar os meses que não foi achado uma verba de remuneração.
        x = 1
        ' Second pass: month by month, a month still at exactly zero is refilled from type 1 rows
        ' of that competence month, but only for terminated employees; without a termination date
        ' every month is left as it is.
        Do While x <= 12
            If LocVlVerbaMes(x) = 0 Then
                If Not IsNull(snpFunc("dtRescisao").Value) Then
                    ' A termination after the base year ends the pass for all remaining months,
                    ' not just this one.
                    If Year(snpFunc("dtRescisao").Value) > locAnoBase Then
                        Exit Do
                    End If
                    'JOB 12467 verificar se o mês é maior igual ao mês foi prestado serviço.
                    If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
                        ' A month past both the termination month and the calc month ends the
                        ' pass; since x only grows, no later month could qualify either. Example:
                        ' termination in April, calc in March: month 5 stops the loop.
                        If x > Month(snpFunc("dtRescisao").Value) And x > Month(snpFunc("dtCalcRescisao").Value) Then
                            Exit Do
                        End If
                    End If
                    'OS.90322 em 21/05/2007

                    glbSQL = "  (cdTopico = 4) "
                    glbSQL = glbSQL & " AND (tpCalculo = 1)"
                    ' Limiting the competence month to x picks only the rows of the month found
                    ' empty.
                    glbSQL = glbSQL & " AND (month(dtCompetencia) = " & x & ") "
                    snpFicha.Filter = glbSQL

                    snpWk = snpFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    If Not snpWk.EOF Then
                        snpWk.MoveLast(0)
                        snpWk.MoveFirst()
                    End If

                    Do While Not snpWk.EOF
                        loccdVerba = snpWk("cdverbaDestino").Value
                        locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
                        locMes = Month(snpWk("DtCompetencia").Value)

                        ' Always true under this filter. When the calc date differs from the
                        ' termination date, the amount goes to the termination month whatever x
                        ' is, so month x may stay zero while another month grows. Example: x = 2,
                        ' termination 15 April, calc 10 March: February rows land in index 4.
                        If snpWk("tpCalculo").Value = 1 Then
                            'usuário solicitou para usar o mês normal caso não tenha data de calculo de rescisão
                            If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
                                If VB6Methods.CDate6(snpFunc("dtRescisao").Value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
                                    locMes = Month(snpFunc("dtRescisao").Value)
                                End If
                            End If
                        End If

                        ' Same sign rule and thirteenth-salary skip as the first pass, except that
                        ' each accumulated row also sets locAchouRubrica.
                        If loccdVerba = 0 Then
                            Select Case locTpCategoria.Value
                                Case "P", "F", "V"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal += snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal -= snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal += snpWk("vlMensal").Value
                                    End If
                                Case "D"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal -= snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal += snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal -= snpWk("vlMensal").Value
                                    End If
                            End Select
                        Else
                            If loccdVerba = locVerba13_134 Or _
                               loccdVerba = locVerba13_135 Or _
                               loccdVerba = locVerba13_136 Or _
                               loccdVerba = locVerba13_137 Or _
                               loccdVerba = locVerba13_138 Or _
                               loccdVerba = locVerba13_139 Or _
                               loccdVerba = locVerba13_142 Or _
                               loccdVerba = locVerba13_143 Or _
                               loccdVerba = locVerba13_144 Or _
                               loccdVerba = locVerba13_145 Or _
                               loccdVerba = locVerba13_151 Then
                                GoTo Vai_nOperacao1
                            End If

                            Select Case locTpCategoria.Value
                                Case "P", "V", "F"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal += snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal -= snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal += snpWk("vlMensal").Value
                                    End If
                                Case "D"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal -= snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(locMes) += snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal += snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(locMes) -= snpWk("vlMensal").Value
                                        locAchouRubrica = True
                                        locVlTotal -= snpWk("vlMensal").Value
                                    End If
                            End Select
                        End If
' Skipped rows and counted rows both advance here, keeping the inner loop moving.
Vai_nOperacao1:
                        snpWk.MoveNext()
                    Loop
                    ' Closed inside the month branch, so each empty month opens and closes its own
                    ' snapshot.
                    snpWk.Close()
                End If
            End If
            ' Months that already hold a value, or that fail the termination checks without an
            ' Exit Do, simply move on to the next x.
            x = x + 1
        Loop

        ' Third pass, only for terminated employees with a known calc date; when the calc date
        ' equals the termination date the method ends with nothing more added.
        If Not IsNull(snpFunc("dtRescisao").Value) Then
            'OS 139623 - verificar se foi calculada a data de rescisao
            If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
                If VB6Methods.CDate6(snpFunc("dtRescisao").Value) = VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
                    Exit Sub
                End If
                'caso o cálculo da rescisão é menor que o próximo mês de afastamento, então
                'o sistema não considera o tipo de cálculo (de verba 9 ou 10) que estão lançados no mês posterior
                'ao informado como com ultimo calculo, entretanto isto não se deve aplicar a folha de rescisão complementar
                '17/09/2008
                If Year(snpFunc("dtCalcRescisao").Value) <> locAnoBase And Not funEhFolhaDeRescisaoComplementar() Then
                    'verificar se a xternuneração foi agrupada e há a sigla X.
                    'será desconsiderada inserir valores na verba referente ao 13 salario da rais.

                    If locAchouRubrica = True Then Exit Sub

                    ' Reached only when the calc year differs from the base year, the payroll is
                    ' not a complementary termination payroll and the second pass found nothing;
                    ' it reads this employee's and contract's type 1 ledger rows with
                    ' sqHabilitacao above zero whose items are mapped to topic 4 in
                    ' RaisVerbaTopico for the base year, taking inOperacao from that mapping.
                    glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.CdVerba, FichaFinanceira.vlmensal, "
                    glbSQL = glbSQL & " RaisVerbaTopico.InOperacao "
                    glbSQL = glbSQL & " FROM RaisVerbaTopico, FichaFinanceira "
                    glbSQL = glbSQL & " Where (RaisVerbaTopico.cdVerba = FichaFinanceira.cdVerba) "
                    glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 1)"
                    glbSQL = glbSQL & " AND  (FichaFinanceira.sqHabilitacao > 0)"
                    glbSQL = glbSQL & " AND (FichaFinanceira.cdmatricula = " & snpFunc("cdMatricula").Value & " And FichaFinanceira.SqContrato = " & snpFunc("sqContrato").Value & ") "
                    glbSQL = glbSQL & " AND (RaisVerbaTopico.dtAnoBase = " & locAnoBase & ") "
                    glbSQL = glbSQL & " AND (RaisVerbaTopico.cdTopico = 4)) "
                    ' Here the result is written into snpWk rather than glbSnapShot; on success
                    ' the GoTo only reaches the label on the next line.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk) Then
                        Exit Sub
                    Else
                        GoTo ApuraRemuneracaoRais1
                    End If
ApuraRemuneracaoRais1:
                    Do While Not snpWk.EOF
                        ' The target item comes from VerificaVinculoVerba for the employee's
                        ' employment link and the row's item, not from a column; both codes are
                        ' cast to Short, so values outside that range raise an error handled
                        ' below.
                        loccdVerba = VerificaVinculoVerba(CShort(snpFunc("cdVinculoEmpregaticio").Value), CShort(snpWk("cdVerba").Value), "D")

                        locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value

                        ' Every amount in this pass goes to the termination month whatever its
                        ' competence date, with the same sign rule and thirteenth-salary skip as
                        ' the earlier passes.
                        If loccdVerba = 0 Then
                            Select Case locTpCategoria.Value
                                Case "P", "F", "V"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) += snpWk("vlMensal").Value
                                        locVlTotal += snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) -= snpWk("vlMensal").Value
                                        locVlTotal -= snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) += snpWk("vlMensal").Value
                                        locVlTotal += snpWk("vlMensal").Value
                                    End If
                                Case "D"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) -= snpWk("vlMensal").Value
                                        locVlTotal -= snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) += snpWk("vlMensal").Value
                                        locVlTotal += snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) -= snpWk("vlMensal").Value
                                        locVlTotal -= snpWk("vlMensal").Value
                                    End If
                            End Select
                        Else
                            If loccdVerba = locVerba13_134 Or _
                               loccdVerba = locVerba13_135 Or _
                               loccdVerba = locVerba13_136 Or _
                               loccdVerba = locVerba13_137 Or _
                               loccdVerba = locVerba13_138 Or _
                               loccdVerba = locVerba13_139 Or _
                               loccdVerba = locVerba13_142 Or _
                               loccdVerba = locVerba13_143 Or _
                               loccdVerba = locVerba13_144 Or _
                               loccdVerba = locVerba13_145 Or _
                               loccdVerba = locVerba13_151 Then
                                GoTo Vai_nOperacao2
                            End If

                            Select Case locTpCategoria.Value
                                Case "P", "V", "F"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) += snpWk("vlMensal").Value
                                        locVlTotal += snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) -= snpWk("vlMensal").Value
                                        locVlTotal -= snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) += snpWk("vlMensal").Value
                                        locVlTotal += snpWk("vlMensal").Value
                                    End If
                                Case "D"
                                    If IsNull(snpWk("inOperacao").Value) Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) -= snpWk("vlMensal").Value
                                        locVlTotal -= snpWk("vlMensal").Value
                                    ElseIf snpWk("inOperacao").Value = "-" Then
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) += snpWk("vlMensal").Value
                                        locVlTotal += snpWk("vlMensal").Value
                                    Else
                                        LocVlVerbaMes(Month(snpFunc("dtRescisao").Value)) -= snpWk("vlMensal").Value
                                        locVlTotal -= snpWk("vlMensal").Value
                                    End If
                            End Select
                        End If
' Shared continuation point for skipped and counted rows of the third pass.
Vai_nOperacao2:
                        snpWk.MoveNext()
                    Loop
                    snpWk.Close()
                End If
            End If
        End If
        ' Normal completion must leave before the error handler label.
        Exit Sub

ApuraRemuneracaoRais_Erro:
        ' supVerificaErro decides: 1 retries the failing statement with Resume, 2 clears the form
        ' and leaves, and any other result ends the method with the totals as they stood.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(MyBase.Form)
                Exit Sub
        End Select

    End Sub
End Class
