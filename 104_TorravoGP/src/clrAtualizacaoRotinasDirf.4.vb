' Computes the month-by-month DIRF amounts for one employee contract, the row in snpFunc, and
' writes them through GravaDirf. All financial-sheet rows for the contract whose verba maps to a
' DirfVerbaTopico entry for glfAnoBase are loaded once into snpFicha. The method then walks
' snpTopico, and for each enabled subtopic it filters snpFicha by calculation type and year, adds
' signed vlMensal into LocValor, and moves each payment-month total into LocVLMes. Extra passes
' handle prior-year competence rows, indicator 901 splits, the dependency on subtopic 3/1 and the
' separate verbas 1299, 1158 and 1197. snpFunc, snpTopico, locArraySubTopico, locArrayCategoria
' and glfAnoBase are read as already loaded; this method never loads them.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Takes no arguments and returns nothing; all of its output goes through GravaDirf calls. It
    ''' exits early, with nothing written, when the main query fails or the contract has no mapped
    ''' rows. Month arrays not declared here (LocVLMes, locVl1299, locVl1158, locVl1197,
    ''' LocVLMesTopico31, LocVLMesTopico47) keep their values between subtopics except where they
    ''' are re-dimensioned. So the order of topics in snpTopico affects results, for example the
    ''' zeroing of 3/5 and 4/5 months near the end.
    ''' </summary>
    Private Sub ApuraValoresDirfComprovante()

        ' Reused for three purposes: existence probes against Fichafinanceira, the filtered
        ' snapshot from snpFicha for the main pass, and the snapshot for the prior-year pass. Each
        ' use is closed before the next one reassigns it.
        Dim lrsMovimento As DAORecordset
        ' Holds only the existence check on tpCalculo 1 rows of category P verbas, used for
        ' subtopics 5/1 and 5/6 after a termination date. It is closed on both outcomes.
        Dim lrsRescisao As DAORecordset

        ' Index into the month arrays: 1 to 12 come from Month() of a payment or competence date,
        ' and 13 is the extra slot used for nrMes-13 style entries and RIP65/RIO/RIMOG tpCalculo 6
        ' rows. Index 0 is never written by this method.
        Dim locMes As Short
        Dim locVlTopoquatorzesalario As Boolean
        ' Set to 1 once the termination-month total has been stored because a tpCalculo 6 row
        ' arrived in a different payment month. From then on every remaining row of the subtopic
        ' in the termination year is skipped. It is reset per subtopic.
        Dim LocFlTrataDirf13 As Short = 0
        ' First payment date seen in a group that began with a tpCalculo 1 row. It fixes which
        ' month receives the total once a tpCalculo 6 row shows up in another payment month.
        Dim locDtPagtoRescisao As String = ""
        ' First payment date seen in a termination-year topic 5 group that did not start with
        ' tpCalculo 1. After the main loop, the final LocValor is stored in this date's month.
        Dim locDtPagto13Rescisão As String = ""
        Dim locPrimeiraAba As Boolean
        ' Beneficiary whose amounts LocVLMes currently holds for RTPA/ESPA subtopics from 2016 on;
        ' 0 means none yet. The first row of the subtopic sets it, and a change of cdBeneficiario
        ' between rows triggers a GravaDirf for the previous beneficiary.
        Dim loccdBeneficiarioPA As Short = 0
        ' Non-empty when the current row counts as being at or after the termination: either the
        ' termination is in another year, or it is in the base year and its month is not after the
        ' row's month. A non-empty value switches to the accumulation rules that ignore tpCalculo.
        Dim LocDtRescisaoDirf As String = ""
        ' Running signed total for the current group of rows, meaning one payment month (or
        ' competence month for topic 5 rows paid the next year). It is copied into LocVLMes when
        ' the group changes and is then reset to 0.
        Dim LocValor As Double
        Dim locVerbaOrigem As Short
        Dim locFiltro As String

        ' One-character sign for the current row: "-" subtracts vlMensal from LocValor and "+"
        ' adds it. It is rebuilt for every row from inOperacao and then possibly flipped by the
        ' correction rules.
        Dim locVlTopIndic As VB6FixedString = New VB6FixedString(1)

        ' Rewinds the topic list so that the outer loop visits every topic from the first,
        ' whatever earlier callers left it on.
        snpTopico.MoveFirst()
        ' ReDim without Preserve gives zero-filled arrays. The monthly arrays get indexes 0 to 13
        ' so that month 13 fits, while locValor1114IRAdto only covers 0 to 12.
        ReDim locValor1114IRAdto(12)
        ReDim LocVLMes(13)
        ReDim locVl1299(13)
        ReDim locVl1158(13)
        ReDim locVl1197(13)

        ' Turns off any active error handler, so a runtime error in this method goes straight to
        ' the caller and does not resume inside it.
        On Error GoTo 0

        ' The query is a UNION of two SELECTs with the same column list. From 2016, the first half
        ' takes non-RTPA topics with a constant 0 beneficiary, and the second half takes RTPA
        ' topics joined to Beneficiario. The year tests at each extra column are mirrored in both
        ' halves so that the column counts stay equal for every glfAnoBase.
        glfSql = "SELECT " & locFichaFinanceiraDirf & ".TpCalculo, "
        glfSql = glfSql & " " & locFichaFinanceiraDirf & ".dtCompetencia, " & locFichaFinanceiraDirf & ".dtPagamento,"
        glfSql = glfSql & " " & locFichaFinanceiraDirf & ".inRetificacao, " & locFichaFinanceiraDirf & ".vlMensal,"
        glfSql = glfSql & " " & locFichaFinanceiraDirf & ".cdVerba, " & locFichaFinanceiraDirf & ".CdVerbaOrigem, " & locFichaFinanceiraDirf & ".CdVerbadestino, "
        glfSql = glfSql & " DirfVerbaTopico.cdTopico,DirfVerbaTopico.cdsubTopico,DirfVerbaTopico.InOperacao, DirfVerbaTopico.nrMes "
        ' From 2010, the DirfTopico join adds cdTipoRegistro and restricts rows to topic/subtopic
        ' pairs defined for the same base year. Before 2010 no DirfTopico row is needed for a
        ' verba to be picked up.
        If glfAnoBase >= 2010 Then
            glfSql = glfSql & " , DirfTopico.cdTipoRegistro "
        End If
        If glfAnoBase >= 2016 Then
            glfSql = glfSql & " , 0 As cdBeneficiario "
        End If
        glfSql = glfSql & " From " & locFichaFinanceiraDirf & ", DirfVerbaTopico"
        If glfAnoBase >= 2010 Then
            glfSql = glfSql & "   , DirfTopico        "
        End If
        ' The base year is concatenated as a bare number. Only the topic mapping is limited to
        ' that year here; the date-year limits are applied later by each filter.
        glfSql = glfSql & " Where (DirfVerbaTopico.dtAnoBase = " & glfAnoBase & ")"
        If glfAnoBase >= 2010 Then
            glfSql = glfSql & "   and DirfTopico.dtAnoBase  = DirfVerbaTopico.dtAnoBase and DirfTopico.cdTopico = DirfVerbaTopico.cdTopico"
            glfSql = glfSql & "   and DirfTopico.cdSuBTopico = DirfVerbaTopico.cdSubTopico"
        End If
        ' Matricula and contract are concatenated unquoted from the current snpFunc row, so the
        ' query always covers exactly one contract.
        glfSql = glfSql & "   and (" & locFichaFinanceiraDirf & ".cdmatricula = " & snpFunc("cdMatricula").Value
        glfSql = glfSql & "   And  " & locFichaFinanceiraDirf & ".sqcontrato = " & snpFunc("sqContrato").Value & ")"
        glfSql = glfSql & "   and (" & locFichaFinanceiraDirf & ".cdVerba = DirfVerbaTopico.cdVerba)"
        glfSql = glfSql & "   And (" & locFichaFinanceiraDirf & ".sqhabilitacao > 0)"
        If glfAnoBase >= 2016 Then
            glfSql = glfSql & "   and DirfTopico.cdTipoRegistro <> 'RTPA' "
        End If

        ' UNION, not UNION ALL, drops rows that are identical in every selected column. Two
        ' postings with the same verba, dates, type, correction flag and amount therefore count
        ' only once in the totals.
        glfSql = glfSql & " UNION "

        glfSql = glfSql & " SELECT " & locFichaFinanceiraDirf & ".TpCalculo, "
        glfSql = glfSql & " " & locFichaFinanceiraDirf & ".dtCompetencia, " & locFichaFinanceiraDirf & ".dtPagamento,"
        glfSql = glfSql & " " & locFichaFinanceiraDirf & ".inRetificacao, " & locFichaFinanceiraDirf & ".vlMensal,"
        glfSql = glfSql & " " & locFichaFinanceiraDirf & ".cdVerba, " & locFichaFinanceiraDirf & ".CdVerbaOrigem, " & locFichaFinanceiraDirf & ".CdVerbadestino, "
        glfSql = glfSql & " DirfVerbaTopico.cdTopico,DirfVerbaTopico.cdsubTopico,DirfVerbaTopico.InOperacao, DirfVerbaTopico.nrMes "
        If glfAnoBase >= 2010 Then
            glfSql = glfSql & " , DirfTopico.cdTipoRegistro "
        End If
        If glfAnoBase >= 2016 Then
            glfSql = glfSql & " , b.CdBeneficiario as cdBeneficiario "
        End If
        glfSql = glfSql & " From " & locFichaFinanceiraDirf & ", DirfVerbaTopico"
        If glfAnoBase >= 2010 Then
            glfSql = glfSql & "   , DirfTopico        "
        End If
        If glfAnoBase >= 2016 Then
            glfSql = glfSql & "   , Beneficiario B"
        End If
        glfSql = glfSql & " Where (DirfVerbaTopico.dtAnoBase = " & glfAnoBase & ")"

        If glfAnoBase >= 2010 Then
            glfSql = glfSql & "   and DirfTopico.dtAnoBase  = DirfVerbaTopico.dtAnoBase and DirfTopico.cdTopico = DirfVerbaTopico.cdTopico"
            glfSql = glfSql & "   and DirfTopico.cdSuBTopico = DirfVerbaTopico.cdSubTopico"
        End If
        glfSql = glfSql & "   and (" & locFichaFinanceiraDirf & ".cdmatricula = " & snpFunc("cdMatricula").Value
        glfSql = glfSql & "   and  " & locFichaFinanceiraDirf & ".sqcontrato = " & snpFunc("sqContrato").Value & ")"
        glfSql = glfSql & "   and (" & locFichaFinanceiraDirf & ".cdVerba = DirfVerbaTopico.cdVerba)"
        glfSql = glfSql & "   and (" & locFichaFinanceiraDirf & ".sqhabilitacao > 0)"

        If glfAnoBase >= 2016 Then
            glfSql = glfSql & "   and DirfTopico.cdTipoRegistro = 'RTPA' "
            ' Links the beneficiary by matricula and contract, and by the DIRF verba matching any
            ' of its three verba columns. A verba tied to several beneficiaries yields one row per
            ' beneficiary.
            glfSql = glfSql & "    and  B.cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula And B.Sqcontrato = " & locFichaFinanceiraDirf & ".Sqcontrato"
            glfSql = glfSql & "    and (B.cdverba = DirfVerbaTopico.cdverba or B.cdverbaFerias = DirfVerbaTopico.cdverba or B.cdVerba13Slr = DirfVerbaTopico.cdverba )"
            glfSql = glfSql & "    and dirftopico.cdTipoRegistro = 'RTPA' "
            ' Keeps beneficiaries active in the base year: included or limited within it,
            ' open-ended and included by year end, limited after year end, or with the literal
            ' inclusion date 12/31/2499. Dates are written as dd/mm strings and reformatted to
            ' mm/dd/yyyy inside # delimiters; for glfAnoBase 2017 this gives #01/01/2017# and
            ' #12/31/2017#.
            glfSql = glfSql & "     and ( (B.dtInclusao Between #" & Format6(("01/01/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(("31/12/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
            glfSql = glfSql & "        or (B.dtLimite Between #" & Format6(("01/01/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(("31/12/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
            glfSql = glfSql & "        or (B.dtLimite is null"
            glfSql = glfSql & "        and B.dtInclusao <= #" & Format6(("31/12/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
            glfSql = glfSql & "        or (B.dtLimite >  #" & Format6(("31/12/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
            glfSql = glfSql & "        and B.dtInclusao <= #" & Format6(("31/12/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) "
            glfSql = glfSql & "        or (B.dtInclusao = '12/31/2499'))"
        End If

        ' This order only matters for snpFicha itself; every filtered snapshot below sets its own
        ' ORDER BY.
        glfSql = glfSql & "  ORDER BY CDTOPICO, CDSUBTOPICO "

        If Not supCreateRecordset(glfSql, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.DAOUseODBC, glbPlataforma, snpFicha) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' A contract with no mapped rows writes nothing at all, not even the all-zero 5/1 record
        ' written later in the loop.
        If snpFicha.EOF Then
            snpFicha.Close()
            Exit Sub
        End If

        locPrimeiraAba = True

        ' Each pass handles one topic/subtopic pair: it accumulates months, post-processes them,
        ' writes the result, then advances.
        While Not snpTopico.EOF

            loccdBeneficiarioPA = 0
            ' Fresh zeroed arrays per subtopic, so amounts never carry over from one subtopic to
            ' the next. LocVLMesTopico31 and LocVLMesTopico47 are not reset here and do carry
            ' over.
            ReDim LocVLMes(13)
            ReDim locVl1299(13)
            ReDim locVl1158(13)
            ReDim locVl1197(13)

            ' The key is topic and subtopic concatenated, for example topic 3 subtopic 1 gives
            ' "31". Subtopics not flagged "S" skip accumulation but still run the post-processing
            ' below. So 3/5 still adds locValor1114IRAdto, and an all-zero 5/1 still reaches
            ' GravaDirf.
            If locArraySubTopico(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value).Value = "S" Then

                ' Group-tracking state is cleared so that the first row of the subtopic always
                ' opens a new group.
                LocValor = 0
                locDtPagtoAnt = ""
                locDtCompAnt = ""
                LoctpCalculoAnt = 0
                locDtPagtoRescisao = ""
                LocFlTrataDirf13 = 0

                ' Before 2010 the 13th-payment date is cleared only for subtopic 3/1, so for other
                ' subtopics a value set earlier is kept. From 2010 it is cleared for every enabled
                ' subtopic.
                If glfAnoBase < 2010 Then
                    If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                        locDtPagto13Rescisão = ""
                    End If
                Else
                    locDtPagto13Rescisão = ""
                End If

                ' glfSql now holds only a filter fragment reused by the branches below; the query
                ' text used to build snpFicha is no longer needed.
                glfSql = "  (cdTopico = " & snpTopico("cdTopico").Value
                glfSql = glfSql & "  And cdSubTopico = " & snpTopico("cdSubTopico").Value & ")"
                If snpTopico("cdTopico").Value = 5 Then
                    locFiltro = glfSql
                    locFiltro = locFiltro & " And (tpCalculo = 6"
                    ' locPrimeiraAba is set True before the loop and is not changed in this
                    ' method, so this test reads that value.
                    If locPrimeiraAba Then
                        locFiltro = locFiltro & " Or tpCalculo = 7"
                    End If
                    ' From 2016, subtopic 9 of topic 5 also accepts tpCalculo 5 rows.
                    If glfAnoBase >= 2016 And snpTopico("cdSubTopico").Value = 9 Then
                        locFiltro = locFiltro & " Or   tpCalculo = 5"
                    End If

                    'Tratamento para localizar verbas de Abono na data de Competencia do periodo
                    If snpTopico("cdSubTopico").Value = 5 Then
                        If Not supCreateRecordset("SELECT 1 FROM Fichafinanceira " & _
                                          " WHERE cdMatricula = " & snpFunc("cdMatricula").Value & " And Sqcontrato = " & snpFunc("sqContrato").Value & _
                                          "   And cdverba in (SELECT cdverba FROM dirfverbatopico WHERE dtanobase = " & glfAnoBase & _
                                          "   And cdTopico = " & snpTopico("cdTopico").Value & " And cdSubTopico = " & snpTopico("cdSubTopico").Value & ")" & _
                                          "   And (year(dtcompetencia) = " & glfAnoBase & " Or year(dtpagamento) = " & glfAnoBase & ")" & _
                                          "   And tpcalculo in (6, 7)", _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.DAOUseJet, glbPlataforma, lrsMovimento) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If lrsMovimento.EOF Then
                            locFiltro = locFiltro & " Or tpCalculo = 9"
                        End If
                        lrsMovimento.Close()
                    End If

                    'Tratamento para localizar verbas de rescisão nas datas de pagamento
                    If Not IsNull(snpFunc("dtRescisao").Value) Then
                        ' With a termination date, types 1 and 2 are always admitted. The probe
                        ' below then widens the existence test to 6, 7, 1 and 2 before deciding on
                        ' tpCalculo 9.
                        locFiltro = locFiltro & "  Or  tpCalculo = 1 Or tpCalculo = 2"
                        'Tratamento para localizar verbas de Abono na data de Competencia do periodo
                        If Not supCreateRecordset("SELECT 1 FROM Fichafinanceira " & _
                                          " WHERE cdMatricula = " & snpFunc("cdMatricula").Value & " And Sqcontrato = " & snpFunc("sqContrato").Value & _
                                          "   And cdverba in (SELECT cdverba FROM dirfverbatopico WHERE dtanobase = " & glfAnoBase & _
                                          "   And cdTopico = " & snpTopico("cdTopico").Value & " And cdSubTopico = " & snpTopico("cdSubTopico").Value & ")" & _
                                          "   And (year(dtcompetencia) = " & glfAnoBase & " Or year(dtpagamento) = " & glfAnoBase & ")" & _
                                          "   And tpcalculo in (6, 7, 1, 2)", _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.DAOUseJet, glbPlataforma, lrsMovimento) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If lrsMovimento.EOF Then
                            locFiltro = locFiltro & " Or tpCalculo = 9 "
                        End If
                        lrsMovimento.Close()
                        locFiltro = locFiltro & " )"
                    Else
                        locFiltro = locFiltro & ")"
                    End If

                    locFiltro = locFiltro & " And (year(dtCompetencia) = " & glfAnoBase & ") "
                    'Ordenação das queries
                    locFiltro = locFiltro & " ORDER BY "
                    ' From 2016, RTPA rows are sorted by beneficiary first so each beneficiary's
                    ' rows are contiguous. The main loop relies on this when it writes one
                    ' beneficiary's months as soon as cdBeneficiario changes.
                    If snpTopico("cdTipoRegistro").Value = "RTPA" And glfAnoBase >= 2016 Then
                        locFiltro = locFiltro & " cdbeneficiario , "
                    End If

                    If Not IsNull(snpFunc("dtRescisao").Value) Then
                        ' BuscaHistoricoRescisao returns the in13Salario field of the termination
                        ' history, overwriting the shared glbItemSelect. "S" sorts by tpCalculo
                        ' before payment date, so whole calculation types are processed one after
                        ' another.
                        glbItemSelect = CStr(BuscaHistoricoRescisao(snpFunc("cdMatricula").Value, snpFunc("sqContrato").Value, "in13Salario"))
                        If glbItemSelect = "S" Then
                            locFiltro = locFiltro & "  tpCalculo, dtPagamento"
                        Else
                            locFiltro = locFiltro & "   dtPagamento, tpCalculo"
                        End If
                    Else
                        locFiltro = locFiltro & "   dtPagamento, tpCalculo"
                    End If

                    'Aplica o filtro
                    snpFicha.Filter = locFiltro
                    ' In DAO the Filter property affects only recordsets opened afterwards from
                    ' snpFicha. This OpenRecordset call is what applies the filter; snpFicha
                    ' itself still holds every row.
                    lrsMovimento = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    If Not lrsMovimento.EOF Then
                        ' Moving to the last row and back forces the snapshot to be fully
                        ' populated and leaves the cursor on the first row before the loop starts.
                        lrsMovimento.MoveLast(0)
                        lrsMovimento.MoveFirst()
                    End If

                    'Se o Filtro não encontrar nenhum registro, vamos tentar novamente sem 13. salário proporcional
                    If lrsMovimento.EOF Then
                        ' Retry with a narrower set: tpCalculo 6, 7 when locPrimeiraAba is set,
                        ' and 1 only when there is a termination date. tpCalculo 2, 5 and 9 are
                        ' not retried, and the ordering ignores in13Salario.
                        locFiltro = glfSql
                        locFiltro = locFiltro & " And (tpCalculo = 6"
                        If locPrimeiraAba Then
                            locFiltro = locFiltro & " Or tpCalculo = 7"
                        End If
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            locFiltro = locFiltro & "  Or  tpCalculo = 1)"
                        Else
                            locFiltro = locFiltro & ")"
                        End If

                        locFiltro = locFiltro & " And (year(dtCompetencia) = " & glfAnoBase & ") "
                        'Ordenação das queries
                        locFiltro = locFiltro & " ORDER BY "
                        If snpTopico("cdTipoRegistro").Value = "RTPA" And glfAnoBase >= 2016 Then
                            locFiltro = locFiltro & " cdbeneficiario , "
                        End If
                        locFiltro = locFiltro & " dtPagamento, tpCalculo"

                        'Aplica o filtro
                        snpFicha.Filter = locFiltro
                        lrsMovimento = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                        If Not lrsMovimento.EOF Then
                            lrsMovimento.MoveLast(0)
                            lrsMovimento.MoveFirst()
                        End If
                    End If
                Else
                    ' Non-topic-5 branch: rows must be paid in the base year. The type set depends
                    ' on LocNaoTransitaRescisao: when it is set, 1 and 2 are admitted only with a
                    ' termination date; otherwise 1 and 2 are always admitted, and 8 is added
                    ' under loctpRegimeIRCaixa.
                    glfSql = glfSql & " And (year(dtPagamento) = " & glfAnoBase & ")"
                    locFiltro = glfSql
                    If LocNaoTransitaRescisao Then
                        locFiltro = locFiltro & " And (tpCalculo = 9 Or tpCalculo =  10"
                        ' For these register types tpCalculo 6 rows are admitted here and later
                        ' booked into month 13 rather than the payment month.
                        If snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG" Then
                            locFiltro = locFiltro & "  Or  tpCalculo = 6    "
                        End If
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            locFiltro = locFiltro & "  Or   tpCalculo = 1"
                            locFiltro = locFiltro & " Or tpCalculo = 2 )"
                        Else
                            locFiltro = locFiltro & ")"
                        End If
                    Else
                        locFiltro = locFiltro & " And (tpCalculo = 9  Or tpCalculo =  10 "
                        If snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG" Then
                            locFiltro = locFiltro & "  Or  tpCalculo = 6    "
                        End If
                        If loctpRegimeIRCaixa = True Then
                            locFiltro = locFiltro & "  Or  tpCalculo = 8    "
                        End If
                        locFiltro = locFiltro & "  Or   tpCalculo = 1"
                        locFiltro = locFiltro & " Or tpCalculo = 2) "
                    End If
                    'Ordenação das queries
                    locFiltro = locFiltro & " ORDER BY "
                    If snpTopico("cdTipoRegistro").Value = "RTPA" And glfAnoBase >= 2016 Then
                        locFiltro = locFiltro & " cdbeneficiario , "
                    End If
                    locFiltro = locFiltro & " dtCompetencia, tpCalculo"

                    'Aplica o filtro
                    snpFicha.Filter = locFiltro
                    lrsMovimento = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    If Not lrsMovimento.EOF Then
                        lrsMovimento.MoveLast(0)
                        lrsMovimento.MoveFirst()
                    End If
                End If

                ' Rows are grouped by payment month: when a row's payment month differs from
                ' locDtPagtoAnt, the previous total is stored at that month's index and LocValor
                ' restarts. Each skip jumps to Vai_Prox, so the cursor always advances.
                While Not lrsMovimento.EOF

                    If glfAnoBase >= 2016 Then
                        ' Only the first row of the subtopic fills the beneficiary; later rows
                        ' compare against it in the flush branches.
                        If snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA" Then
                            If loccdBeneficiarioPA = 0 Then
                                loccdBeneficiarioPA = lrsMovimento("cdBeneficiario").Value
                            End If
                        End If
                    End If

                    ' Repeats the year test of the filter. For topic 5 the competence year counts
                    ' and for other topics the payment year; rows outside it add nothing.
                    If snpTopico("cdTopico").Value = 5 Then
                        If Year(lrsMovimento("DtCompetencia").Value) <> glfAnoBase Then
                            GoTo Vai_Prox
                        End If
                    Else
                        If Year(lrsMovimento("DtPagamento").Value) <> glfAnoBase Then
                            GoTo Vai_Prox
                        End If
                    End If
                    'Verifica se a tranferência ocorreu neste ano
                    If (glfInTransfer.Value = "D" Or glfInTransfer.Value = "O") Then
                        If Month(lrsMovimento("DtPagamento").Value) < Month(CDate6(glfDtInicio)) Then
                            GoTo Vai_Prox
                        End If
                    End If

                    ' A topic 5 tpCalculo 7 row is kept only when it is paid in the base year and
                    ' its verba is neither 1299 nor 1377.
                    If lrsMovimento("tpCalculo").Value = 7 And snpTopico("cdTopico").Value = 5 Then
                        If Year(lrsMovimento("DtPagamento").Value) = glfAnoBase Then
                            If lrsMovimento("cdVerba").Value = 1299 Or _
                                     lrsMovimento("cdVerba").Value = 1377 Then
                                GoTo Vai_Prox
                            End If
                        Else
                            GoTo Vai_Prox
                        End If
                    End If
                    ' Topic 5 rows paid in the following year skip the glfCdVerba1142 and
                    ' glfCdVerba1143 verbas. The first such row opens a group keyed by its
                    ' competence date rather than its payment date; later rows of this branch
                    ' never close that group here.
                    If Year(lrsMovimento("DtPagamento").Value) = glfAnoBase + 1 And _
                        snpTopico("cdTopico").Value = 5 Then
                        If lrsMovimento("cdVerba").Value = glfCdVerba1142 Or _
                                lrsMovimento("cdVerba").Value = glfCdVerba1143 Then
                            GoTo Vai_Prox
                        End If
                        If locDtPagtoAnt = "" Then
                            locDtPagtoAnt = lrsMovimento("DtCompetencia").Value
                            locDtCompAnt = lrsMovimento("DtCompetencia").Value
                            LoctpCalculoAnt = 0

                            LocValor = 0
                            LoctpCalculoAnt = 0

                        End If
                    Else

                        ' Topic 5 row whose competence falls in the termination year. Groups that
                        ' began with tpCalculo 1 are handled specially, so the termination amount
                        ' is booked in its own payment month.
                        If snpTopico("cdTopico").Value = 5 AndAlso IsDate6(snpFunc("dtRescisao").Value) _
                            AndAlso Year(snpFunc("dtRescisao").Value) = Year(lrsMovimento("DtCompetencia").Value) Then

                            If LoctpCalculoAnt = 1 Then
                                If locDtPagtoRescisao = "" Then
                                    locDtPagtoRescisao = lrsMovimento("DtPagamento").Value
                                End If
                                If lrsMovimento("tpCalculo").Value = 6 Then
                                    If LocFlTrataDirf13 = 0 Then
                                        If Format6(lrsMovimento("DtPagamento").Value, "yyyy/mm", 0, 0) <> Format6(locDtPagtoRescisao, "yyyy/mm", 0, 0) Then
                                            If locDtPagtoRescisao <> "" Then
                                                locMes = Month(locDtPagtoRescisao)
                                                ' Val of the concatenated key, for example "51"
                                                ' gives 51. Subtopic 5/1 may store a negative month
                                                ' here; every other subtopic is raised to 0.
                                                If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                                    If LocValor < 0 Then
                                                        LocValor = 0
                                                    End If
                                                End If
                                                LocVLMes(locMes) = CDec(LocValor)
                                            End If
                                        End If
                                    End If
                                    LocFlTrataDirf13 = 1
                                End If
                            Else
                                If locDtPagto13Rescisão = "" Then
                                    locDtPagto13Rescisão = lrsMovimento("DtPagamento").Value
                                End If
                            End If
                            If LocFlTrataDirf13 = 1 Then
                                GoTo Vai_Prox
                            End If

                        ElseIf Format6(lrsMovimento("DtPagamento").Value, "yyyy/mm", 0, 0) <> Format6(locDtPagtoAnt, "yyyy/mm", 0, 0) Then

                            If locDtPagtoAnt <> "" Then
                                locMes = Month(locDtPagtoAnt)
                                If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                                    LocVLMesTopico31(locMes) = CDec(LocValor)
                                End If
                                If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 And Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                    If LocValor < 0 Then
                                        LocValor = 0
                                    End If
                                End If
                                If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 And LocValor < 0 Then
                                    LocValor = 0
                                End If
                                LocVLMes(locMes) = CDec(LocValor)
                            End If

                            ' When an RTPA/ESPA beneficiary changes between months, the months
                            ' gathered so far are written for the previous beneficiary. Only the
                            ' non-zero branch clears LocVLMes and switches loccdBeneficiarioPA to
                            ' the new one.
                            If glfAnoBase >= 2016 Then
                                If snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA" Then
                                    If loccdBeneficiarioPA <> lrsMovimento("cdBeneficiario").Value Then
                                        If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And _
                                            LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And _
                                            LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And _
                                            LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 Then

                                            GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)

                                        Else

                                            GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)

                                            ReDim LocVLMes(13)
                                            loccdBeneficiarioPA = lrsMovimento("cdBeneficiario").Value

                                        End If

                                    End If
                                End If
                            End If

                            ' Opens the new group at this row's dates; LoctpCalculoAnt is reset so
                            ' the type-skip rule restarts from this row.
                            locDtPagtoAnt = lrsMovimento("DtPagamento").Value
                            locDtCompAnt = lrsMovimento("DtCompetencia").Value
                            LoctpCalculoAnt = 0

                            LocValor = 0
                            LoctpCalculoAnt = 0

                        ElseIf Format6(lrsMovimento("DtPagamento").Value, "yyyy/mm", 0, 0) = Format6(locDtPagtoAnt, "yyyy/mm", 0, 0) _
                            And (snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA") _
                            And snpTopico("cdTopico").Value = 5 Then

                            If glfAnoBase >= 2016 Then

                                If loccdBeneficiarioPA <> lrsMovimento("cdBeneficiario").Value Then

                                    ' Beneficiary changed within one payment month: the current
                                    ' total goes into that month for the previous beneficiary
                                    ' before the write.
                                    locMes = Month(locDtPagtoAnt)
                                    If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                                        LocVLMesTopico31(locMes) = CDec(LocValor)
                                    End If
                                    If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 _
                                       And Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                        If LocValor < 0 Then
                                            LocValor = 0
                                        End If
                                    End If

                                    LocVLMes(locMes) = CDec(LocValor)

                                    If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And _
                                        LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And _
                                        LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And _
                                        LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 Then

                                        GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)

                                    Else

                                        GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)

                                        ReDim LocVLMes(13)
                                        loccdBeneficiarioPA = lrsMovimento("cdBeneficiario").Value

                                    End If

                                Else

                                    locMes = Month(locDtPagtoAnt)
                                    If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                                        LocVLMesTopico31(locMes) = CDec(LocValor)
                                    End If
                                    If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 _
                                       And Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                        If LocValor < 0 Then
                                            LocValor = 0
                                        End If
                                    End If
                                    LocVLMes(locMes) = CDec(LocValor)

                                    If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And _
                                        LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And _
                                        LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And _
                                        LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 Then

                                        GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)

                                    Else

                                        GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, "", 0)

                                    End If

                                End If

                            End If

                            locDtPagtoAnt = lrsMovimento("DtPagamento").Value
                            locDtCompAnt = lrsMovimento("DtCompetencia").Value
                            LoctpCalculoAnt = 0

                            LocValor = 0
                            LoctpCalculoAnt = 0

                        ElseIf glfAnoBase > 2015 Then
                            ' From 2016, a topic 3 RTPA/ESPA beneficiary change inside the same
                            ' payment month writes the previous beneficiary's months. It uses
                            ' locMes left over from the previous row, then restarts the array and
                            ' the group for the new beneficiary.
                            If (loccdBeneficiarioPA <> lrsMovimento("cdBeneficiario").Value And Format6(lrsMovimento("DtPagamento").Value, "yyyy/mm", 0, 0) = Format6(locDtPagtoAnt, "yyyy/mm", 0, 0)) _
                                And (snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA") _
                                And snpTopico("cdTopico").Value = 3 Then

                                If glfAnoBase >= 2016 Then

                                    LocVLMes(locMes) = CDec(LocValor)

                                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)

                                    ReDim LocVLMes(13)

                                    loccdBeneficiarioPA = lrsMovimento("cdBeneficiario").Value

                                    locDtPagtoAnt = lrsMovimento("DtPagamento").Value
                                    locDtCompAnt = lrsMovimento("DtCompetencia").Value
                                    LoctpCalculoAnt = 0

                                    LocValor = 0
                                    LoctpCalculoAnt = 0
                                End If
                            End If

                        End If
                    End If

                    ' Non-topic-5 rows: once a group has a type, a row of another tpCalculo with
                    ' the same competence month is skipped. For example, after a tpCalculo 9 row
                    ' for 2019/04, a tpCalculo 1 row for 2019/04 is dropped. tpCalculo 2 rows are
                    ' never dropped by this test.
                    If snpTopico("cdTopico").Value <> 5 Then
                        If LoctpCalculoAnt = 0 Then
                            LoctpCalculoAnt = lrsMovimento("tpCalculo").Value
                        End If
                        If lrsMovimento("tpCalculo").Value <> 2 Then
                            If lrsMovimento("tpCalculo").Value <> LoctpCalculoAnt Then
                                If Format6(lrsMovimento("DtCompetencia").Value, "yyyy/mm", 0, 0) = Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                    GoTo Vai_Prox
                                End If
                            End If
                        End If
                    Else
                        ' For topic 5, only tpCalculo 1, 6 and 9 take part in the same-competence
                        ' skip; rows of other types always pass it.
                        If lrsMovimento("tpCalculo").Value = 1 Or lrsMovimento("tpCalculo").Value = 6 _
                            Or lrsMovimento("tpCalculo").Value = 9 Then
                            If LoctpCalculoAnt = 0 Then
                                LoctpCalculoAnt = lrsMovimento("tpCalculo").Value
                            End If
                            If lrsMovimento("tpCalculo").Value <> LoctpCalculoAnt Then
                                If Format6(lrsMovimento("DtCompetencia").Value, "yyyy/mm", 0, 0) = Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                    GoTo Vai_Prox
                                End If
                            End If
                        End If
                    End If

                    ' Chooses the month slot: topic 5 rows paid the next year use the competence
                    ' month; RIP65/RIO/RIMOG tpCalculo 6 rows paid in the base year use 13; all
                    ' others use the payment month.
                    If Year(lrsMovimento("DtPagamento").Value) = glfAnoBase + 1 And _
                        snpTopico("cdTopico").Value = 5 Then
                        locMes = Month(lrsMovimento("DtCompetencia").Value)
                    ElseIf Year(lrsMovimento("DtPagamento").Value) = glfAnoBase And _
                        (snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG") And _
                         lrsMovimento("tpCalculo").Value = 6 Then
                        locMes = 13
                    Else
                        locMes = Month(lrsMovimento("DtPagamento").Value)
                    End If

                    ' Verbas 1299 (subtopic 5/4) and 1158 and 1197 (subtopic 3/6) never enter
                    ' LocValor. Only rows with inRetificacao "B" are kept, by assignment, so the
                    ' last such row in a month wins. They are written as separate records after
                    ' the loop.
                    If lrsMovimento("cdVerba").Value = 1299 And snpTopico("cdTopico").Value = 5 And _
                        snpTopico("cdSubTopico").Value = 4 Then
                        If lrsMovimento("inRetificacao").Value = "B" Then
                            locVl1299(locMes) = lrsMovimento("vlMensal").Value
                        End If
                        GoTo Vai_Prox
                    End If
                    If lrsMovimento("cdVerba").Value = 1158 And snpTopico("cdTopico").Value = 3 And _
                        snpTopico("cdSubTopico").Value = 6 Then
                        If lrsMovimento("inRetificacao").Value = "B" Then
                            locVl1158(locMes) = lrsMovimento("vlMensal").Value
                        End If
                        GoTo Vai_Prox
                    End If
                    If lrsMovimento("cdVerba").Value = 1197 And snpTopico("cdTopico").Value = 3 And _
                        snpTopico("cdSubTopico").Value = 6 Then
                        If lrsMovimento("inRetificacao").Value = "B" Then
                            locVl1197(locMes) = lrsMovimento("vlMensal").Value
                        End If
                        GoTo Vai_Prox
                    End If

                    ' The sign starts as "+" and becomes "-" only when the topic mapping's
                    ' inOperacao is "-"; null or any other value adds.
                    locVlTopIndic.Value = "+"
                    If Not (IsNull(lrsMovimento("inOperacao").Value)) Then
                        If lrsMovimento("inOperacao").Value = "-" Then
                            locVlTopIndic.Value = "-"
                        End If
                    End If

                    ' Rows other than "B" are corrections: those whose origin verba is 1138, 1139,
                    ' 1111, 1113 or 1116 are ignored. Otherwise the verba category decides the
                    ' sign flip: P and V flip on "D", and D flips on "C". Example: category P,
                    ' inOperacao "+", inRetificacao "D" gives a subtraction.
                    If lrsMovimento("inRetificacao").Value <> "B" Then
                        locVerbaOrigem = lrsMovimento("cdverbaOrigem").Value
                        If locVerbaOrigem <> 0 And _
                            (locVerbaOrigem = 1138 _
                             Or locVerbaOrigem = 1139 _
                             Or locVerbaOrigem = 1111 _
                             Or locVerbaOrigem = 1113 _
                             Or locVerbaOrigem = 1116) Then
                            GoTo Vai_Prox
                        Else
                            locTpCategoria.Value = "F"
                            ' Category is looked up by verba code in locArrayCategoria, which must
                            ' hold an entry for every verba that can appear here.
                            locTpCategoria.Value = locArrayCategoria(lrsMovimento("cdVerba").Value).Value
                            If locTpCategoria.Value = "P" Then
                                If lrsMovimento("inRetificacao").Value = "D" Then
                                    If locVlTopIndic.Value = "-" Then
                                        locVlTopIndic.Value = "+"
                                    Else
                                        locVlTopIndic.Value = "-"
                                    End If
                                End If
                            ElseIf locTpCategoria.Value = "D" Then
                                If lrsMovimento("inRetificacao").Value = "C" Then
                                    If locVlTopIndic.Value = "+" Then
                                        locVlTopIndic.Value = "-"
                                    Else
                                        locVlTopIndic.Value = "+"
                                    End If
                                End If
                            ElseIf locTpCategoria.Value = "V" Then
                                If lrsMovimento("inRetificacao").Value = "D" Then
                                    If locVlTopIndic.Value = "-" Then
                                        locVlTopIndic.Value = "+"
                                    Else
                                        locVlTopIndic.Value = "-"
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The row counts as after the termination when the termination falls in
                    ' another year, or in the base year in a month not later than the row's month
                    ' (competence for topic 5, payment otherwise). Example: termination in June
                    ' and a row paid in August sets the date.
                    LocDtRescisaoDirf = ""
                    If Not IsNull(snpFunc("dtRescisao").Value) Then
                        If Year(snpFunc("dtRescisao").Value) = glfAnoBase Then
                            If snpTopico("cdTopico").Value = 5 Then
                                If Month(snpFunc("dtRescisao").Value) <= Month(lrsMovimento("DtCompetencia").Value) Then
                                    LocDtRescisaoDirf = snpFunc("dtRescisao").Value
                                End If
                            Else
                                If Month(snpFunc("dtRescisao").Value) <= Month(lrsMovimento("DtPagamento").Value) Then
                                    LocDtRescisaoDirf = snpFunc("dtRescisao").Value
                                End If
                            End If
                        Else
                            LocDtRescisaoDirf = snpFunc("dtRescisao").Value
                        End If
                    End If

                    ' Subtopic 5/1 after a termination: a tpCalculo 1 row of verba 1299 is kept
                    ' only when some tpCalculo 1 row exists for a category P verba mapped to 5/1.
                    ' Otherwise it is skipped and the group type is cleared.
                    If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 Then
                        If LocDtRescisaoDirf <> "" Then
                            If lrsMovimento("tpCalculo").Value = 1 Then
                                If lrsMovimento("cdVerba").Value = 1299 Then
                                    locFiltro = "Select vlMensal from " & locFichaFinanceiraDirf
                                    locFiltro = locFiltro & " where cdMatricula = " & snpFunc("cdMatricula").Value
                                    locFiltro = locFiltro & " And sqContrato = " & snpFunc("sqContrato").Value
                                    locFiltro = locFiltro & " And tpCalculo = 1"
                                    locFiltro = locFiltro & " And cdVerba in("
                                    locFiltro = locFiltro & "Select DirfVerbaTopico.cdVerba from DirfVerbaTopico,Verba"
                                    locFiltro = locFiltro & " where DirfVerbaTopico.dtAnoBase = " & glfAnoBase
                                    locFiltro = locFiltro & " And DirfVerbaTopico.cdTopico = 5 "
                                    locFiltro = locFiltro & " And DirfVerbaTopico.cdSubTopico = 1"
                                    locFiltro = locFiltro & " And Verba.cdVerba = DirfVerbaTopico.cdVerba"
                                    locFiltro = locFiltro & " And tpCategoria = 'P')"
                                    If Not supCreateRecordset(locFiltro, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          TipoRecordset.DAOUseJet, glbPlataforma, lrsRescisao) Then
                                    End If

                                    If lrsRescisao.EOF Then
                                        lrsRescisao.Close()
                                        LoctpCalculoAnt = 0
                                        GoTo Vai_Prox
                                    End If

                                    lrsRescisao.Close()

                                End If
                            End If
                        End If
                    End If
                    ' Same check for subtopic 5/6. The query still looks for verbas mapped to
                    ' subtopic 1 of topic 5, not subtopic 6.
                    If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 6 Then
                        If LocDtRescisaoDirf <> "" Then
                            If lrsMovimento("tpCalculo").Value = 1 Then
                                If lrsMovimento("cdVerba").Value = 1299 Then
                                    locFiltro = "Select vlMensal from " & locFichaFinanceiraDirf
                                    locFiltro = locFiltro & " where cdMatricula = " & snpFunc("cdMatricula").Value
                                    locFiltro = locFiltro & " and sqContrato = " & snpFunc("sqContrato").Value
                                    locFiltro = locFiltro & " and tpCalculo = 1"
                                    locFiltro = locFiltro & " and cdVerba in("
                                    locFiltro = locFiltro & "Select DirfVerbaTopico.cdVerba from DirfVerbaTopico,Verba"
                                    locFiltro = locFiltro & " where DirfVerbaTopico.dtAnoBase = " & glfAnoBase
                                    locFiltro = locFiltro & " and DirfVerbaTopico.cdTopico = 5 "
                                    locFiltro = locFiltro & " and DirfVerbaTopico.cdSubTopico = 1"
                                    locFiltro = locFiltro & " and Verba.cdVerba = DirfVerbaTopico.cdVerba"
                                    locFiltro = locFiltro & " and tpCategoria = 'P')"
                                    If Not supCreateRecordset(locFiltro, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          TipoRecordset.DAOUseJet, glbPlataforma, lrsRescisao) Then
                                    End If

                                    If lrsRescisao.EOF Then
                                        lrsRescisao.Close()
                                        LoctpCalculoAnt = 0
                                        GoTo Vai_Prox
                                    End If

                                    lrsRescisao.Close()

                                End If
                            End If
                        End If
                    End If
                    ' Before the termination: nrMes 13 rows always add. tpCalculo 9, 10 and 2 (and
                    ' 8 under the cash regime) add when nrMes is 0 or equals locMes.
                    ' RIP65/RIO/RIMOG tpCalculo 6 rows go straight into month 13. Any other type
                    ' adds nothing.
                    If LocDtRescisaoDirf = "" Then
                        If lrsMovimento("nrMes").Value = 13 Then
                            If IsNull(locVlTopIndic.Value) Then
                                LocValor = LocValor + lrsMovimento("vlMensal").Value
                            Else
                                If locVlTopIndic.Value = "-" Then
                                    LocValor = LocValor - lrsMovimento("vlMensal").Value

                                Else
                                    LocValor = LocValor + lrsMovimento("vlMensal").Value

                                End If
                            End If
                        ElseIf Not (loctpRegimeIRCaixa = True And lrsMovimento("cdVerba").Value = 1158 And _
                                snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 7 _
                                And lrsMovimento("tpCalculo").Value = 8) Then
                            ' nrMes ties a mapping to one month: a row whose nrMes is 5 adds only
                            ' when locMes is 5, and nrMes 0 means any month.
                            If lrsMovimento("tpCalculo").Value = 9 Or lrsMovimento("tpCalculo").Value = 10 _
                            Or lrsMovimento("tpCalculo").Value = 2 Or _
                                (lrsMovimento("tpCalculo").Value = 8 And loctpRegimeIRCaixa = True) Then
                                If lrsMovimento("nrMes").Value = 0 Then
                                    If IsNull(locVlTopIndic.Value) Then
                                        LocValor = LocValor + lrsMovimento("vlMensal").Value
                                    Else
                                        If locVlTopIndic.Value = "-" Then
                                            LocValor = LocValor - lrsMovimento("vlMensal").Value

                                        Else
                                            LocValor = LocValor + lrsMovimento("vlMensal").Value

                                        End If

                                    End If
                                ElseIf lrsMovimento("nrMes").Value = locMes Then
                                    If IsNull(locVlTopIndic.Value) Then
                                        LocValor = LocValor + lrsMovimento("vlMensal").Value
                                    Else
                                        If locVlTopIndic.Value = "-" Then
                                            LocValor = LocValor - lrsMovimento("vlMensal").Value

                                        Else
                                            LocValor = LocValor + lrsMovimento("vlMensal").Value

                                        End If

                                    End If
                                End If
                            ElseIf lrsMovimento("tpCalculo").Value = 6 And _
                                (snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG") Then
                                If IsNull(locVlTopIndic.Value) Then
                                    ' Month 13 is updated in place rather than through LocValor,
                                    ' and is floored at 0 after each row. So a large deduction
                                    ' cannot take it below zero, though later additions still
                                    ' accumulate from 0.
                                    LocVLMes(13) = LocVLMes(13) + lrsMovimento("vlMensal").Value
                                Else
                                    If locVlTopIndic.Value = "-" Then
                                        LocVLMes(13) = LocVLMes(13) - lrsMovimento("vlMensal").Value

                                    Else
                                        LocVLMes(13) = LocVLMes(13) + lrsMovimento("vlMensal").Value

                                    End If

                                End If
                                If LocVLMes(13) < 0 Then
                                    LocVLMes(13) = 0
                                End If
                                ' locMes is set back to the payment month and the group type
                                ' cleared, so that this row's use of slot 13 does not change where
                                ' the open group will be stored.
                                locMes = Month(lrsMovimento("DtPagamento").Value)
                                LoctpCalculoAnt = 0
                            End If
                        End If
                    Else
                        ' After the termination the tpCalculo test is dropped: any row whose nrMes
                        ' is 13, 0 or the current locMes adds or subtracts by its sign.
                        If lrsMovimento("nrMes").Value = 13 Then
                            If IsNull(locVlTopIndic.Value) Then
                                LocValor = LocValor + lrsMovimento("vlMensal").Value
                            Else
                                If locVlTopIndic.Value = "-" Then
                                    LocValor = LocValor - lrsMovimento("vlMensal").Value

                                Else
                                    LocValor = LocValor + lrsMovimento("vlMensal").Value

                                End If
                            End If
                        ElseIf lrsMovimento("nrMes").Value = 0 Then
                            If IsNull(locVlTopIndic.Value) Then
                                LocValor = LocValor + lrsMovimento("vlMensal").Value
                            Else
                                If locVlTopIndic.Value = "-" Then
                                    LocValor = LocValor - lrsMovimento("vlMensal").Value

                                Else
                                    LocValor = LocValor + lrsMovimento("vlMensal").Value

                                End If
                            End If
                        ElseIf lrsMovimento("nrMes").Value = locMes Then
                            If IsNull(locVlTopIndic.Value) Then
                                LocValor = LocValor + lrsMovimento("vlMensal").Value
                            Else
                                If locVlTopIndic.Value = "-" Then
                                    LocValor = LocValor - lrsMovimento("vlMensal").Value

                                Else
                                    LocValor = LocValor + lrsMovimento("vlMensal").Value

                                End If

                            End If
                        End If
                    End If
' Every skip in the loop lands here, so a skipped row still advances the cursor and the loop
' cannot stall.
Vai_Prox:

                    lrsMovimento.MoveNext()
                End While

                ' For topic 5, when a 13th-payment date was recorded, the final total is also
                ' stored in that date's month. The flush below may then overwrite the same slot if
                ' the last group shares that month.
                If snpTopico("cdTopico").Value = 5 Then
                    If IsDate6(locDtPagto13Rescisão) Then
                        locMes = Month(locDtPagto13Rescisão)
                        LocVLMes(locMes) = CDec(LocValor)
                    End If
                End If

                ' Stores the last open group, which no later row closes. Topic 5 RTPA keeps slot
                ' 13 when locMes already points there. Subtopics 5/1 and 5/3 may keep a negative
                ' total, and 3/1 is clamped unless locVlTopoquatorzesalario is True.
                If locDtPagtoAnt <> "" Then
                    If snpTopico("cdTopico").Value = 5 And snpTopico("cdTipoRegistro").Value = "RTPA" And locMes = 13 Then
                        locMes = 13
                    Else
                        locMes = Month(locDtPagtoAnt)
                    End If
                    If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                        LocVLMesTopico31(locMes) = CDec(LocValor)
                    End If
                    If (snpTopico("cdTopico").Value = 5 And _
                        snpTopico("cdSubTopico").Value = 1) Then ' Valor negativo
                        If LocValor < 0 Then ' Valor negativo
                        End If
                    Else
                        If Not (snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 3) Then
                            If Not (snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 And _
                                    locVlTopoquatorzesalario) Then
                                If LocValor < 0 Then
                                    LocValor = 0
                                End If
                            End If
                        End If
                    End If
                    LocVLMes(locMes) = CDec(LocValor)
                End If

                ' lrsMovimento is always open at this point, because every branch above opened a
                ' snapshot.
                lrsMovimento.Close()

            End If

            ' Second pass for subtopics 5/1 and 5/3: rows paid in the base year with competence in
            ' the previous year. tpCalculo 7 is tried first; if none is found, tpCalculo 9 is
            ' used, plus 1 when LocNaoTransitaRescisao is set and the termination is in the base
            ' or previous year.
            If snpTopico("cdTopico").Value = 5 Then
                If snpTopico("cdSubTopico").Value = 1 Or _
                    snpTopico("cdSubTopico").Value = 3 Then
                    If locArraySubTopico(5 & snpTopico("cdSubTopico").Value).Value = "S" Then

                        LocValor = 0
                        locDtPagtoAnt = ""
                        locDtCompAnt = ""
                        LoctpCalculoAnt = 0

                        glfSql = "  (cdTopico = " & snpTopico("cdTopico").Value
                        glfSql = glfSql & "   and  cdSubTopico = " & snpTopico("cdSubTopico").Value & ")"
                        glfSql = glfSql & "   and (year(dtPagamento) = " & glfAnoBase & ")"

                        locFiltro = glfSql
                        locFiltro = locFiltro & " and (tpCalculo = 7)"
                        locFiltro = locFiltro & " and (year(dtCompetencia) = " & glfAnoBase - 1 & ") "
                        locFiltro = locFiltro & " ORDER BY dtPagamento, tpCalculo"
                        snpFicha.Filter = locFiltro
                        lrsMovimento = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                        If Not lrsMovimento.EOF Then
                            lrsMovimento.MoveLast(0)
                            lrsMovimento.MoveFirst()
                        End If

                        If lrsMovimento.EOF Then
                            locFiltro = glfSql
                            If LocNaoTransitaRescisao Then
                                locFiltro = locFiltro & " and (tpCalculo = 9 "
                                If Not IsNull(snpFunc("dtRescisao").Value) Then
                                    If Year(snpFunc("dtRescisao").Value) = glfAnoBase Or Year(snpFunc("dtRescisao").Value) = glfAnoBase - 1 Then
                                        locFiltro = locFiltro & "  or  tpCalculo = 1)"
                                    Else
                                        locFiltro = locFiltro & ")"
                                    End If
                                Else
                                    locFiltro = locFiltro & ")"
                                End If
                            Else
                                locFiltro = locFiltro & " and (tpCalculo = 9) "
                            End If

                            locFiltro = locFiltro & " and (year(dtCompetencia) = " & glfAnoBase - 1 & ") "
                            'Ordenação das queries
                            locFiltro = locFiltro & " ORDER BY dtPagamento, tpCalculo"

                            'Aplica o filtro
                            snpFicha.Filter = locFiltro
                            lrsMovimento = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                            If Not lrsMovimento.EOF Then
                                lrsMovimento.MoveLast(0)
                                lrsMovimento.MoveFirst()
                            End If
                        End If

                        While Not lrsMovimento.EOF

                            ' Only glfCdVerba1142 and glfCdVerba1143 rows paid in the base year
                            ' count in this pass; every other verba is skipped.
                            If lrsMovimento("cdVerba").Value = glfCdVerba1142 Or lrsMovimento("cdVerba").Value = glfCdVerba1143 Then
                                If Year(lrsMovimento("DtPagamento").Value) <> glfAnoBase Then
                                    GoTo Vai_Prox1
                                End If
                            Else
                                GoTo Vai_Prox1
                            End If
                            'Verifica se a tranferência ocorreu neste ano
                            If (glfInTransfer.Value = "D" Or glfInTransfer.Value = "O") Then
                                If Month(lrsMovimento("DtPagamento").Value) < Month(CDate6(glfDtInicio)) Then
                                    GoTo Vai_Prox1
                                End If
                            End If

                            If Format6(lrsMovimento("DtPagamento").Value, "yyyy/mm", 0, 0) <> Format6(locDtPagtoAnt, "yyyy/mm", 0, 0) Then

                                If locDtPagtoAnt <> "" Then
                                    locMes = Month(locDtPagtoAnt)
                                    ' Subtopic 5/1 keeps a negative month; subtopic 5/3 is raised
                                    ' to 0.
                                    If Not (snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 And LocValor < 0) Then
                                        If LocValor < 0 Then
                                            LocValor = 0
                                        End If
                                    End If
                                    LocVLMes(locMes) = CDec(LocValor)

                                End If
                                locDtPagtoAnt = lrsMovimento("DtPagamento").Value
                                locDtCompAnt = lrsMovimento("DtCompetencia").Value
                                LoctpCalculoAnt = 0

                                LocValor = 0
                                LoctpCalculoAnt = 0
                            End If

                            ' The whole pass runs only for topic 5, so only the second branch
                            ' applies, and it limits the same-competence skip to tpCalculo 1 and
                            ' 9.
                            If Not (snpTopico("cdTopico").Value = 5) Then
                                If LoctpCalculoAnt = 0 Then
                                    LoctpCalculoAnt = lrsMovimento("tpCalculo").Value
                                End If
                                If lrsMovimento("tpCalculo").Value <> LoctpCalculoAnt Then
                                    If Format6(lrsMovimento("DtCompetencia").Value, "yyyy/mm", 0, 0) = Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                        GoTo Vai_Prox1
                                    End If
                                End If
                            Else
                                If lrsMovimento("tpCalculo").Value = 1 Or lrsMovimento("tpCalculo").Value = 9 Then
                                    If LoctpCalculoAnt = 0 Then
                                        LoctpCalculoAnt = lrsMovimento("tpCalculo").Value
                                    End If
                                    If lrsMovimento("tpCalculo").Value <> LoctpCalculoAnt Then
                                        If Format6(lrsMovimento("DtCompetencia").Value, "yyyy/mm", 0, 0) = Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                            GoTo Vai_Prox1
                                        End If
                                    End If
                                End If
                            End If

                            locVlTopIndic.Value = "+"
                            If Not (IsNull(lrsMovimento("inOperacao").Value)) Then
                                If lrsMovimento("inOperacao").Value = "-" Then
                                    locVlTopIndic.Value = "-"
                                End If
                            End If

                            ' In this pass the slot is always the payment month, whatever the
                            ' competence.
                            locMes = Month(lrsMovimento("DtPagamento").Value)

                            If lrsMovimento("inRetificacao").Value <> "B" Then

                                locVerbaOrigem = lrsMovimento("cdverbaOrigem").Value
                                If locVerbaOrigem <> 0 And _
                                    (locVerbaOrigem = 1138 _
                                     Or locVerbaOrigem = 1139 _
                                     Or locVerbaOrigem = 1111 _
                                     Or locVerbaOrigem = 1113 _
                                     Or locVerbaOrigem = 1116) Then
                                    GoTo Vai_Prox1
                                Else
                                    locTpCategoria.Value = "F"
                                    locTpCategoria.Value = locArrayCategoria(lrsMovimento("cdVerba").Value).Value
                                    If locTpCategoria.Value = "P" Then
                                        If lrsMovimento("inRetificacao").Value = "D" Then
                                            If locVlTopIndic.Value = "-" Then
                                                locVlTopIndic.Value = "+"
                                            Else
                                                locVlTopIndic.Value = "-"
                                            End If
                                        End If
                                    ElseIf locTpCategoria.Value = "D" Then
                                        If lrsMovimento("inRetificacao").Value = "C" Then
                                            If locVlTopIndic.Value = "+" Then
                                                locVlTopIndic.Value = "-"
                                            Else
                                                locVlTopIndic.Value = "+"
                                            End If
                                        End If
                                    ElseIf locTpCategoria.Value = "V" Then
                                        If lrsMovimento("inRetificacao").Value = "D" Then
                                            If locVlTopIndic.Value = "-" Then
                                                locVlTopIndic.Value = "+"
                                            Else
                                                locVlTopIndic.Value = "-"
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' Unlike the main loop, the termination month must equal the row's
                            ' month, not just be no later than it. Rows after the termination
                            ' month in the same year therefore use the before-termination rules.
                            LocDtRescisaoDirf = ""
                            If Not IsNull(snpFunc("dtRescisao").Value) Then
                                If Year(snpFunc("dtRescisao").Value) = glfAnoBase Then
                                    If snpTopico("cdTopico").Value = 5 Then
                                        If Month(snpFunc("dtRescisao").Value) = Month(lrsMovimento("DtCompetencia").Value) Then
                                            LocDtRescisaoDirf = snpFunc("dtRescisao").Value
                                        End If
                                    Else
                                        If Month(snpFunc("dtRescisao").Value) = Month(lrsMovimento("DtPagamento").Value) Then
                                            LocDtRescisaoDirf = snpFunc("dtRescisao").Value
                                        End If
                                    End If
                                Else
                                    LocDtRescisaoDirf = snpFunc("dtRescisao").Value
                                End If
                            End If

                            ' Before the termination only nrMes 13 rows, or tpCalculo 9 and 10
                            ' rows whose nrMes is 0 or matches, add; tpCalculo 1 rows add nothing.
                            If LocDtRescisaoDirf = "" Then
                                If lrsMovimento("nrMes").Value = 13 Then
                                    If IsNull(locVlTopIndic.Value) Then
                                        LocValor = LocValor + lrsMovimento("vlMensal").Value
                                    Else
                                        If locVlTopIndic.Value = "-" Then
                                            LocValor = LocValor - lrsMovimento("vlMensal").Value

                                        Else
                                            LocValor = LocValor + lrsMovimento("vlMensal").Value

                                        End If
                                    End If
                                Else
                                    If lrsMovimento("tpCalculo").Value = 9 Or lrsMovimento("tpCalculo").Value = 10 Then
                                        If lrsMovimento("nrMes").Value = 0 Then
                                            If IsNull(locVlTopIndic.Value) Then
                                                LocValor = LocValor + lrsMovimento("vlMensal").Value
                                            Else
                                                If locVlTopIndic.Value = "-" Then
                                                    LocValor = LocValor - lrsMovimento("vlMensal").Value

                                                Else
                                                    LocValor = LocValor + lrsMovimento("vlMensal").Value

                                                End If

                                            End If
                                        ElseIf lrsMovimento("nrMes").Value = locMes Then
                                            If IsNull(locVlTopIndic.Value) Then
                                                LocValor = LocValor + lrsMovimento("vlMensal").Value
                                            Else
                                                If locVlTopIndic.Value = "-" Then
                                                    LocValor = LocValor - lrsMovimento("vlMensal").Value

                                                Else
                                                    LocValor = LocValor + lrsMovimento("vlMensal").Value

                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                If lrsMovimento("nrMes").Value = 13 Then
                                    If IsNull(locVlTopIndic.Value) Then
                                        LocValor = LocValor + lrsMovimento("vlMensal").Value
                                    Else
                                        If locVlTopIndic.Value = "-" Then
                                            LocValor = LocValor - lrsMovimento("vlMensal").Value

                                        Else
                                            LocValor = LocValor + lrsMovimento("vlMensal").Value

                                        End If
                                    End If
                                ElseIf lrsMovimento("nrMes").Value = 0 Then
                                    If IsNull(locVlTopIndic.Value) Then
                                        LocValor = LocValor + lrsMovimento("vlMensal").Value
                                    Else
                                        If locVlTopIndic.Value = "-" Then
                                            LocValor = LocValor - lrsMovimento("vlMensal").Value

                                        Else
                                            LocValor = LocValor + lrsMovimento("vlMensal").Value

                                        End If
                                    End If
                                ElseIf lrsMovimento("nrMes").Value = locMes Then
                                    If IsNull(locVlTopIndic.Value) Then
                                        LocValor = LocValor + lrsMovimento("vlMensal").Value
                                    Else
                                        If locVlTopIndic.Value = "-" Then
                                            LocValor = LocValor - lrsMovimento("vlMensal").Value

                                        Else
                                            LocValor = LocValor + lrsMovimento("vlMensal").Value

                                        End If

                                    End If
                                End If
                            End If
' All skips of the second pass land here, so the cursor always advances.
Vai_Prox1:
                            lrsMovimento.MoveNext()
                        End While

                        ' The last group is added to what the first pass left. Example:
                        ' LocVLMes(2) = 300 and a February total of 50 from this pass gives 350.
                        ' Subtopic 5/3 is raised to 0 first; subtopic 5/1 keeps negatives.
                        If locDtPagtoAnt <> "" Then
                            locMes = Month(locDtPagtoAnt)

                            If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 _
                               And Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                If LocValor < 0 Then
                                    LocValor = 0
                                End If
                            End If

                            LocVLMes(locMes) = LocVLMes(locMes) + LocValor
                        End If

                        lrsMovimento.Close()

                    End If

                End If
            End If

            ' Subtopic 3/5 adds locValor1114IRAdto for months 1 to 12; month 13 is not touched.
            ' This runs whether or not the subtopic is enabled.
            If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 5 Then
                x = 1
                Do While x < 13
                    LocVLMes(x) = LocVLMes(x) + locValor1114IRAdto(x)
                    x = x + 1
                Loop
            End If

            ' Months 8 to 12 only: where both LocIndicador901 and the month are positive, the
            ' indicator amount is moved to LocVLMesTopico47. Example: month 9 = 1500 and indicator
            ' 200 gives 1300, with 200 moved. A month under 100 is moved to LocVLMesTopico47 in
            ' full and set to 0.
            If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                x = 8
                Do While x < 13
                    If LocIndicador901(x) > 0 And LocVLMes(x) > 0 Then
                        If LocVLMes(x) >= 100 Then
                            LocVLMesTopico47(x) = LocVLMesTopico47(x) + LocIndicador901(x)
                            LocVLMes(x) = LocVLMes(x) - LocIndicador901(x)
                        Else
                            LocVLMesTopico47(x) = LocVLMes(x)
                            LocVLMes(x) = 0
                        End If
                    End If
                    x = x + 1
                Loop
            Else
                ' Subtopic 5/1 uses the same rule, but the moved indicator amounts all go to slot
                ' 13 of LocVLMesTopico47 instead of the month's own slot.
                If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 Then
                    x = 8
                    Do While x < 13
                        If LocIndicador901(x) > 0 And LocVLMes(x) > 0 Then
                            If LocVLMes(x) >= 100 Then
                                LocVLMesTopico47(13) = LocVLMesTopico47(13) + LocIndicador901(x)
                                LocVLMes(x) = LocVLMes(x) - LocIndicador901(x)
                            Else
                                LocVLMesTopico47(x) = LocVLMes(x)
                                LocVLMes(x) = 0
                            End If
                        End If
                        x = x + 1
                    Loop
                ElseIf snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 3 Then
                    x = 8
                    Do While x < 13
                        If LocIndicador901(x) > 0 And LocVLMes(x) > 0 Then
                            If LocVLMes(x) >= 100 Then
                                LocVLMes(x) = LocVLMes(x) - LocIndicador901(x)
                            Else
                                LocVLMes(x) = 0
                            End If
                        End If
                        x = x + 1
                    Loop
                End If
            End If

            ' A positive 3/5 or 4/5 month is zeroed when subtopic 3/1 had 0 in that month. This
            ' depends on 3/1 having been processed earlier in the snpTopico order, since
            ' LocVLMesTopico31 is never reset in this method.
            If (snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 5) Or _
               (snpTopico("cdTopico").Value = 4 And snpTopico("cdSubTopico").Value = 5) Then
                x = 1
                Do While x < 13
                    If LocVLMes(x) > 0 Then
                        If LocVLMesTopico31(x) = 0 Then
                            LocVLMes(x) = 0
                        End If
                    End If
                    x = x + 1
                Loop
            End If

            ' Subtopic 5/1 is written even when all 13 months are 0. Every other subtopic is
            ' written only when some month is non-zero. Before 2010 the register type is empty and
            ' the beneficiary is 0.
            If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And _
               LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And _
               LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And _
               LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 And _
               snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 Then
                GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)
            Else
                If Not (LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And _
                    LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And _
                    LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And _
                    LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0) Then
                    If glfAnoBase < 2010 Then
                        GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, "", 0)
                    Else
                        GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 0, snpTopico("cdTipoRegistro").Value, loccdBeneficiarioPA)
                    End If
                End If
            End If

            'Começo do 1299
            If Not (locVl1299(1) = 0 And locVl1299(2) = 0 And locVl1299(3) = 0 And _
                locVl1299(4) = 0 And locVl1299(5) = 0 And locVl1299(6) = 0 And _
                locVl1299(7) = 0 And locVl1299(8) = 0 And locVl1299(9) = 0 And _
                locVl1299(10) = 0 And locVl1299(11) = 0 And locVl1299(12) = 0 And locVl1299(13) = 0) Then
                ' The separate 1299, 1158 and 1197 arrays are written as their own records, tagged
                ' with the verba code and beneficiary 0, when any of their months is non-zero.
                ' These arrays are reset at the start of each topic.
                If glfAnoBase < 2010 Then
                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 1299, "", 0)
                Else
                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 1299, snpTopico("cdTipoRegistro").Value, 0)
                End If
            End If

            'Começo do 1158
            If Not (locVl1158(1) = 0 And locVl1158(2) = 0 And locVl1158(3) = 0 And _
                locVl1158(4) = 0 And locVl1158(5) = 0 And locVl1158(6) = 0 And _
                locVl1158(7) = 0 And locVl1158(8) = 0 And locVl1158(9) = 0 And _
                locVl1158(10) = 0 And locVl1158(11) = 0 And locVl1158(12) = 0 And locVl1158(13) = 0) Then
                If glfAnoBase < 2010 Then
                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 1158, "", 0)
                Else
                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 1158, snpTopico("cdTipoRegistro").Value, 0)
                End If
            End If

            'Começo do 1197
            If Not (locVl1197(1) = 0 And locVl1197(2) = 0 And locVl1197(3) = 0 And _
                locVl1197(4) = 0 And locVl1197(5) = 0 And locVl1197(6) = 0 And _
                locVl1197(7) = 0 And locVl1197(8) = 0 And locVl1197(9) = 0 And _
                locVl1197(10) = 0 And locVl1197(11) = 0 And locVl1197(12) = 0 And locVl1197(13) = 0) Then
                If glfAnoBase < 2010 Then
                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 1197, "", 0)
                Else
                    GravaDirf(snpTopico("cdTopico").Value, snpTopico("cdSubTopico").Value, 1197, snpTopico("cdTipoRegistro").Value, 0)
                End If
            End If

            ' Advances to the next topic. Every path through the loop body reaches this line, so
            ' the loop cannot repeat a topic.
            snpTopico.MoveNext()

        End While

        ' snpFicha is closed only after all topics are processed, because every filtered snapshot
        ' is opened from it. snpTopico is left at EOF.
        snpFicha.Close()

    End Sub

End Class
