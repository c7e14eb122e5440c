' Builds, for one employee contract held in snpFunc, the month-by-month DIRF amounts of every
' topic and subtopic listed in snpTopico, and hands each finished set to GravaDirf. All DIRF
' ledger rows of the contract are read once into snpFicha. Each topic then filters them into
' snpWk, signs every value by its operation, category and correction flag, adds it to the running
' total locValor and moves that total into LocVLMes whenever the payment month changes. Topics 5.1
' and 5.3 get an extra pass for base-year payments with prior-year competência, and months 8 to 12
' of 3.1, 5.1 and 5.3 are reduced by LocIndicador901. Most totals are class-level fields rather
' than locals, so values carry between topics: LocVLMesTopico31, filled while topic 3.1 is
' handled, later decides which months topics 3.5 and 4.5 keep.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Needs snpFunc positioned on the contract, since cdMatricula, sqContrato and dtRescisao are
    ''' read from it. It also needs snpTopico open and locAnoBase, locFichaFinanceiraDirf,
    ''' locArraySubTopico and locArrayCategoria set beforehand. The base year changes the query
    ''' shape: from 2010 each topic's record type is joined in, and from 2016 RTPA rows are split
    ''' per beneficiary. A failure to open a recordset ends the method after resetting the mouse
    ''' pointer, and any topics already written stay written.
    ''' </summary>
    Private Sub ApuraValoresDirfComprovante()

        Dim locMes As Short
        ' Competência of the first ALES exemption-verba row met in the current topic; it is reset
        ' to 0 before each topic's row walk.
        Dim LocAnoMesPagtoAnt As Object = Nothing
        ' Month number of the competência chosen for ALES topic 5. It starts at 0, is only ever
        ' raised while reading the listed verbas, and is not reset between topics, so a later
        ' topic 5 subtopic sees the value left by an earlier one.
        Dim LocIsencaoAte As Short
        Dim locIdentificouTransferenciaRescisao As Boolean
        ' Per-topic flag: 0 until the first tpCalculo 6 row is met in the same-year dismissal
        ' branch of topic 5, then 1. After that, every later row reaching that branch is skipped.
        Dim locMesCorrenteTransfer As Short = 0
        ' Payment date of the first row met in the same-year dismissal branch once LoctpCalculoAnt
        ' is 1; its month receives locValor when a tpCalculo 6 row with another payment month ends
        ' the accumulation.
        Dim locDtPagtoTransferenciaRescisao As String = ""
        ' Payment date of the first row in the same-year dismissal branch while LoctpCalculoAnt is
        ' not 1; after the row walk, topic 5 writes locValor into this date's month. From 2010 it
        ' is cleared for every topic, but before 2010 only when topic 3.1 starts, so it can carry
        ' from one topic into the next.
        Dim LocDtPagtoTransferenciaRescisao13A As String = ""
        ' Text of the existence probes run against Fichafinanceira for topic 5; only whether they
        ' return any row is used.
        Dim cySQL As String = ""
        ' Beneficiary whose months are being collected for RTPA and ESPA topics; 0 means none yet,
        ' so the first row of the topic supplies it.
        Dim cdBeneficiarioAnt As Short = 0

        ' The topic loop below walks every topic from the first one, whatever record the caller
        ' left snpTopico on.
        snpTopico.MoveFirst()

        ' ReDim without Preserve yields new zero-filled arrays; months use indices 1 to 12, and
        ' the DIRF month arrays also use 13. locValor1114IRAdto and LocVLMesTopico47 are cleared
        ' only here, once per call, so LocVLMesTopico47 gathers amounts from every topic. LocVLMes
        ' and the three per-verba arrays are cleared again at the start of each topic.
        ReDim locValor1114IRAdto(12)
        ReDim LocVLMes(13)
        ReDim locVl1299(13)
        ReDim locVl1158(13)
        ReDim locVl1197(13)
        ReDim LocVLMesTopico47(12)

        ' Reads the contract's ledger rows in locFichaFinanceiraDirf whose verba is mapped to a
        ' topic for the base year, keeping only rows with sqhabilitacao above zero. Through the
        ' join, a row appears once per topic/subtopic its verba is mapped to, each copy carrying
        ' that topic, subtopic, operation sign and nrMes. This is why the per-topic filters
        ' further down can select simply by cdTopico and cdSubTopico.
        locSQL = "SELECT " & locFichaFinanceiraDirf & ".TpCalculo, "
        locSQL = locSQL & " " & locFichaFinanceiraDirf & ".dtCompetencia, " & locFichaFinanceiraDirf & ".dtPagamento,"
        locSQL = locSQL & " " & locFichaFinanceiraDirf & ".inRetificacao, " & locFichaFinanceiraDirf & ".vlMensal,"
        locSQL = locSQL & " " & locFichaFinanceiraDirf & ".cdVerba, " & locFichaFinanceiraDirf & ".CdVerbaOrigem, " & locFichaFinanceiraDirf & ".CdVerbadestino, "
        locSQL = locSQL & " DirfVerbaTopico.cdTopico,DirfVerbaTopico.cdsubTopico,DirfVerbaTopico.InOperacao, DirfVerbaTopico.nrMes "
        ' From 2010 the DirfTopico join supplies cdTipoRegistro; below 2010 that column is not in
        ' snpFicha.
        If locAnoBase >= 2010 Then
            locSQL = locSQL & " , DirfTopico.cdTipoRegistro "
        End If
        If locAnoBase >= 2016 Then
            ' A constant 0 keeps this half's columns equal to the second half's, which returns the
            ' real beneficiary, as UNION needs matching column lists.
            locSQL = locSQL & " , 0 As cdBeneficiario "
        End If

        locSQL = locSQL & " From " & locFichaFinanceiraDirf & ", DirfVerbaTopico"
        If locAnoBase >= 2010 Then
            locSQL = locSQL & "   , DirfTopico        "
        End If
        locSQL = locSQL & " Where (DirfVerbaTopico.dtAnoBase = " & locAnoBase & ")"
        If locAnoBase >= 2010 Then
            locSQL = locSQL & "   and DirfTopico.dtAnoBase  = DirfVerbaTopico.dtAnoBase and DirfTopico.cdTopico = DirfVerbaTopico.cdTopico"
            locSQL = locSQL & "   and DirfTopico.cdSuBTopico = DirfVerbaTopico.cdSubTopico"
        End If
        locSQL = locSQL & "   and (" & locFichaFinanceiraDirf & ".cdmatricula = " & snpFunc("cdMatricula").Value
        locSQL = locSQL & "   and  " & locFichaFinanceiraDirf & ".sqcontrato = " & snpFunc("sqContrato").Value & ")"
        locSQL = locSQL & "   and (" & locFichaFinanceiraDirf & ".cdVerba = DirfVerbaTopico.cdVerba)"
        locSQL = locSQL & "   and (" & locFichaFinanceiraDirf & ".sqhabilitacao > 0)"
        ' From 2016 this half takes every record type except RTPA and the second half takes only
        ' RTPA rows joined to their beneficiaries; below 2016 both halves build the same query.
        If locAnoBase >= 2016 Then
            locSQL = locSQL & "   and DirfTopico.cdTipoRegistro <> 'RTPA' "
        End If

        ' Second half of the same read, built with the same select list so both halves can be
        ' combined.
        locSQL = locSQL & " UNION "

        locSQL = locSQL & " SELECT " & locFichaFinanceiraDirf & ".TpCalculo, "
        locSQL = locSQL & " " & locFichaFinanceiraDirf & ".dtCompetencia, " & locFichaFinanceiraDirf & ".dtPagamento,"
        locSQL = locSQL & " " & locFichaFinanceiraDirf & ".inRetificacao, " & locFichaFinanceiraDirf & ".vlMensal,"
        locSQL = locSQL & " " & locFichaFinanceiraDirf & ".cdVerba, " & locFichaFinanceiraDirf & ".CdVerbaOrigem, " & locFichaFinanceiraDirf & ".CdVerbadestino, "
        locSQL = locSQL & " DirfVerbaTopico.cdTopico,DirfVerbaTopico.cdsubTopico,DirfVerbaTopico.InOperacao, DirfVerbaTopico.nrMes "
        If locAnoBase >= 2010 Then
            locSQL = locSQL & " , DirfTopico.cdTipoRegistro "
        End If
        If locAnoBase >= 2016 Then
            locSQL = locSQL & " , b.CdBeneficiario as cdBeneficiario "
        End If

        locSQL = locSQL & " From " & locFichaFinanceiraDirf & ", DirfVerbaTopico"
        If locAnoBase >= 2010 Then
            locSQL = locSQL & "   , DirfTopico        "
        End If
        ' Beneficiario is joined only from 2016. It is matched by contract and by the verba being
        ' the beneficiary's cdverba, cdverbaFerias or cdVerba13Slr, so one ledger row can appear
        ' once for each beneficiary linked to that verba.
        If locAnoBase >= 2016 Then
            locSQL = locSQL & "   , Beneficiario B"
        End If
        locSQL = locSQL & " Where (DirfVerbaTopico.dtAnoBase = " & locAnoBase & ")"
        If locAnoBase >= 2010 Then
            locSQL = locSQL & "   and DirfTopico.dtAnoBase  = DirfVerbaTopico.dtAnoBase and DirfTopico.cdTopico = DirfVerbaTopico.cdTopico"
            locSQL = locSQL & "   and DirfTopico.cdSuBTopico = DirfVerbaTopico.cdSubTopico"
        End If
        locSQL = locSQL & "   and (" & locFichaFinanceiraDirf & ".cdmatricula = " & snpFunc("cdMatricula").Value
        locSQL = locSQL & "   and  " & locFichaFinanceiraDirf & ".sqcontrato = " & snpFunc("sqContrato").Value & ")"
        locSQL = locSQL & "   and (" & locFichaFinanceiraDirf & ".cdVerba = DirfVerbaTopico.cdVerba)"
        locSQL = locSQL & "   and (" & locFichaFinanceiraDirf & ".sqhabilitacao > 0)"
        If locAnoBase >= 2016 Then
            locSQL = locSQL & "   and DirfTopico.cdTipoRegistro = 'RTPA' "
            ' Ties each ledger row to the beneficiaries of the same matrícula and contract.
            locSQL = locSQL & "    and  B.cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula And B.Sqcontrato = " & locFichaFinanceiraDirf & ".Sqcontrato"
            locSQL = locSQL & "    and (B.cdverba = DirfVerbaTopico.cdverba or B.cdverbaFerias = DirfVerbaTopico.cdverba or B.cdVerba13Slr = DirfVerbaTopico.cdverba )"
            locSQL = locSQL & "    and dirftopico.cdTipoRegistro = 'RTPA' "
            ' A beneficiary counts for the base year if any of these holds: it was included during
            ' the year; its limit falls in the year; it has no limit and was included by year end;
            ' its limit is after year end and it was included by then; or its dtInclusao equals
            ' the literal in the last clause. Example: a beneficiary included two years earlier
            ' with no limit passes through the null-limit clause. The bounds are written as
            ' #mm/dd/yyyy# literals.
            locSQL = locSQL & "     and ( (B.dtInclusao Between #" & VB6Methods.Format6("01/01/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6("31/12/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "        or (B.dtLimite Between #" & VB6Methods.Format6("01/01/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6("31/12/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "        or (B.dtLimite is null"
            locSQL = locSQL & "        and B.dtInclusao <= #" & VB6Methods.Format6("31/12/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "        or (B.dtLimite >  #" & VB6Methods.Format6("31/12/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "        and B.dtInclusao <= #" & VB6Methods.Format6("31/12/" & locAnoBase, "mm/dd/yyyy", 0, 0) & "#) "
            locSQL = locSQL & "        or (B.dtInclusao = '12/31/2499'))"
        End If
        ' Each topic's filter below appends its own ORDER BY, so this order only shapes snpFicha
        ' itself.
        locSQL = locSQL & "  ORDER BY CDTOPICO, CDSUBTOPICO "
        ' If the recordset cannot be opened, the method leaves with nothing written for this
        ' contract.
        If Not supCreateRecordset(locSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TP_DYNASET, glbPlataforma, snpFicha) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If
        ' With no ledger rows the method ends before the topic loop, so not even the zero row that
        ' topic 5.1 otherwise gets is produced.
        If snpFicha.EOF Then
            snpFicha.Close()
            Exit Sub
        End If
        ' Set to True and never changed in this method, so the non-ALES filters of topic 5 always
        ' include tpCalculo 7.
        Dim LocTemRescisao = True
        ' One pass per topic/subtopic record; each pass computes its own LocVLMes and calls
        ' GravaDirf as needed before moving to the next record.
        Do While snpTopico.EOF = False
            ' The beneficiary and the four month arrays start empty for every topic, so totals
            ' never spill from one topic into the next.
            cdBeneficiarioAnt = 0
            ReDim LocVLMes(13)
            ReDim locVl1299(13)
            ReDim locVl1158(13)
            ReDim locVl1197(13)
            ' The enable key joins the topic and subtopic digits as text, e.g. topic 5 subtopic 4
            ' gives "54" and index 54. When the flag is not "S", nothing is accumulated, but the
            ' code further down still runs on the cleared arrays, so topic 5.1 still gets its zero
            ' row.
            If locArraySubTopico(CInt(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value)).Value = "S" Then
                ' zerando a variável de valor a cada topico/subtopico...
                locValor = 0
                ' locDtPagtoAnt is the payment date of the current month group; empty means no
                ' group is open yet, which every flush step tests before writing.
                locDtPagtoAnt = ""
                locDtCompAnt = ""
                LoctpCalculoAnt = 0
                locDtPagtoTransferenciaRescisao = ""
                locMesCorrenteTransfer = 0

                If locAnoBase < 2010 Then
                    If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                        LocDtPagtoTransferenciaRescisao13A = ""
                    End If
                Else
                    LocDtPagtoTransferenciaRescisao13A = ""
                End If

                ' locSQL serve para usar no snpWK e para quando snpWk estiver vazio...
                ' ... usar no snpFicha (filtro diferente)
                locSQL = "  (cdTopico = " & snpTopico("cdTopico").Value
                locSQL = locSQL & "  and cdSubTopico = " & snpTopico("cdSubTopico").Value & ")"

                ' Topic 5 is selected by competência year and by a wider set of tpCalculo values
                ' than other topics. The list is built in steps, and its opening parenthesis is
                ' closed further down in a way that depends on dtRescisao.
                If snpTopico("cdTopico").Value = 5 Then
                    ' Foi incluido o tpCalculo 9 para tratar...
                    ' ... o mês de dezembro e pegar Verbas como Abono.
                    ' (Possivel quando for Rescisāo ou Mensal) pois em Rescisāo...
                    ' ... o subtópico 5 é atualizado nas verbas 1111...
                    ' ... porém quando nāo há Rescisāo ele consegue fazer a proc. automática pois possui tpcalc 7...
                    ' ... então aqui os tipos de cálculos sāo 1,2,6,7 e 9
                    glbSQL = locSQL
                    ' With locALES only tpCalculo 9 starts the list; tpCalculo 6, 7 and 5 are not
                    ' added.
                    If locALES = True Then
                        glbSQL = glbSQL & " and (tpCalculo = 9" '   ESTADO E FEDERAL = 5,6,9
                    Else
                        glbSQL = glbSQL & " and (tpCalculo = 6" '   ESTADO E FEDERAL = 5,6,9
                        If LocTemRescisao = True Then
                            ' Se a rescisāo for em Setembro ele já é calculado normalmente
                            ' se a rescisāo for em dezembro ele reprocessaria o Abono e foi considerado tpCalculo = 7
                            glbSQL = glbSQL & " or tpCalculo = 7"
                        End If
                        ' From 2016 tpCalculo 5 is also taken.
                        If locAnoBase >= 2016 Then
                            glbSQL = glbSQL & " or   tpCalculo = 5"
                        End If
                        ' só para verbas com FC Abono e Contrato Estagiário...
                        ' Esse IF aqui tem que ficar para nāo dar conflito...
                        ' ... quando houver um Funcionário com vários contratos e um deles Está/Esteve Estagiário
                        ' pois o tipoCalculo 5 no Abono das Verbas dos Estagiários nāo queremos que traga os resultados de CLT.
                        If snpTopico("cdSubTopico").Value = 5 Then
                            ' For subtopic 5 outside ALES, this probes Fichafinanceira, not
                            ' locFichaFinanceiraDirf, for any tpCalculo 6 or 7 row of the contract
                            ' on verbas mapped to this topic/subtopic, dated in the base year by
                            ' competência or payment. tpCalculo 9 is added only when no such row
                            ' exists.
                            cySQL = "SELECT 1 FROM Fichafinanceira "
                            cySQL = cySQL & " WHERE cdMatricula = " & snpFunc("cdMatricula").Value & " And Sqcontrato = " & snpFunc("sqContrato").Value
                            cySQL = cySQL & "   AND cdverba in (SELECT cdverba FROM dirfverbatopico WHERE dtanobase = " & locAnoBase
                            cySQL = cySQL & "   AND cdTopico = " & snpTopico("cdTopico").Value & " AND cdSubTopico = " & snpTopico("cdSubTopico").Value & ")"
                            cySQL = cySQL & "   AND (year(dtcompetencia) = " & locAnoBase & " or year(dtpagamento) = " & locAnoBase & ")"
                            cySQL = cySQL & "   AND tpcalculo in (6, 7)"
                            ' A failure here stops the method mid-loop; topics already handed to
                            ' GravaDirf stay written.
                            If Not supCreateRecordset(cySQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SNAPSHOT, glbPlataforma, snpWk) Then
                                VB6Methods.Screen6.MousePointer = 0
                                Exit Sub
                            End If
                            If snpWk.EOF Then
                                glbSQL = glbSQL & " or tpCalculo = 9"
                            End If
                            snpWk.Close()
                        End If
                    End If
                    ' Essa condição foi feita pois quando o Funcionário está demitido ...
                    ' ... todos os topicos sāo atualizados com o total das verbas processadas, porém somente o tópico 5...
                    ' ... possui meses que nāo foram processados individualmente
                    If Not IsNull(snpFunc("dtRescisao").Value) Then
                        glbSQL = glbSQL & "  or  tpCalculo = 1 OR tpCalculo = 2" ' pega créditos de vencimentos padrões, férias e 13
                        ' Caso o funcionário esteja demitido e as verbas do Subtópico 5 já tenham sido totalmente atualizadas
                        ' ... por ocasiāo de Recálculo em 7, entāo nāo traria nada aqui para o mês de Dezembro
                        cySQL = "SELECT 1 FROM Fichafinanceira "
                        cySQL = cySQL & " WHERE cdMatricula = " & snpFunc("cdMatricula").Value & " And Sqcontrato = " & snpFunc("sqContrato").Value
                        cySQL = cySQL & "   AND cdverba in (SELECT cdverba FROM dirfverbatopico WHERE dtanobase = " & locAnoBase
                        cySQL = cySQL & "   AND cdTopico = " & snpTopico("cdTopico").Value & " AND cdSubTopico = " & snpTopico("cdSubTopico").Value & ")"
                        cySQL = cySQL & "   AND (year(dtcompetencia) = " & locAnoBase & " or year(dtpagamento) = " & locAnoBase & ")"
                        cySQL = cySQL & "   AND tpcalculo in (6, 7, 1, 2)" ' Sob vide tpCalculo 7 na rescisão do contrato.
                        If Not supCreateRecordset(cySQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SNAPSHOT, glbPlataforma, snpWk) Then
                            VB6Methods.Screen6.MousePointer = 0
                            Exit Sub
                        End If
                        If snpWk.EOF Then
                            glbSQL = glbSQL & " or tpCalculo = 9 "
                        End If
                        snpWk.Close()
                        ' Both branches close the parenthesis opened before the first tpCalculo
                        ' term.
                        glbSQL = glbSQL & " )"
                    Else
                        glbSQL = glbSQL & ")"
                    End If
                    ' Topic 5 is restricted by competência year, whereas other topics use the
                    ' payment year.
                    glbSQL = glbSQL & " and (year(dtCompetencia) = " & locAnoBase & ") "
                    glbSQL = glbSQL & " ORDER BY "
                    ' From 2016, RTPA rows are sorted by beneficiary first, so one beneficiary's
                    ' rows arrive together and the row walk can close each beneficiary's set when
                    ' the next one starts.
                    If snpTopico("cdTipoRegistro").Value = "RTPA" And locAnoBase >= 2016 Then
                        glbSQL = glbSQL & " cdbeneficiario , "
                    End If
                    ' ALES reads the latest payment first, so the first exemption-verba row met
                    ' fixes LocIsencaoAte.
                    If locALES <> False Then
                        glbSQL = glbSQL & " dtPagamento DESC, tpCalculo"
                    Else
                        If Not IsNull(snpFunc("dtRescisao").Value) Then ' Isso é necessário para os casos...
                            ' ... em que o Funcionário possua 2 Contratos
                            ' Pegando o histórico na hora da rescisão
                            glbItemSelect = BuscaHistoricoRescisao(CDbl(snpFunc("cdMatricula").Value), CShort(snpFunc("sqContrato").Value), "in13Salario")
                            If glbItemSelect = "S" Then
                                ' ordem modificada pois há origens de Verbas misturadas VT
                                ' Este caso só ocorre quando o 13 salário estiver habilitado no contrato de FPRE ou FBLD
                                glbSQL = glbSQL & "  tpCalculo, dtPagamento"
                            Else
                                glbSQL = glbSQL & "   dtPagamento, tpCalculo"
                            End If
                        Else
                            glbSQL = glbSQL & "   dtPagamento, tpCalculo"
                        End If
                    End If
                    ' The Filter takes effect on the recordset opened from snpFicha next, so snpWk
                    ' holds only this topic's rows; every topic sets its own Filter before opening
                    ' snpWk.
                    snpFicha.Filter = glbSQL
                    snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    ' Se nāo houver movimentacōes após rescisāo do contrato (Mes 12 vazio), deve-se...
                    ' ... verificar se há movimentacōes em 13 Mes e 13
                    If snpWk.EOF = False Then
                        ' MoveLast followed by MoveFirst makes DAO read the whole snapshot before
                        ' the walk starts; both moves are skipped on an empty set.
                        snpWk.MoveLast(0)
                        snpWk.MoveFirst()
                    End If
                    ' When the wide filter finds nothing, a narrower one is tried: tpCalculo 6 and
                    ' 7 (9 for ALES), plus tpCalculo 1 for a dismissed employee, with no probes
                    ' and no tpCalculo 2 or 5. If this also finds nothing, snpWk stays empty and
                    ' the row walk does nothing.
                    If snpWk.EOF Then
                        glbSQL = locSQL
                        If locALES <> False Then
                            glbSQL = glbSQL & " and (tpCalculo = 9" '   ESTADO E FEDERAL = 5,6,9
                        Else
                            glbSQL = glbSQL & " and (tpCalculo = 6" '   ESTADO E FEDERAL = 5,6,9
                            If LocTemRescisao = True Then
                                ' Se a rescisāo for em Setembro ele já é calculado normalmente
                                ' se a rescisāo for em dezembro ele reprocessaria o Abono e foi considerado tpCalculo = 7
                                glbSQL = glbSQL & " or tpCalculo = 7"
                            End If
                        End If
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            glbSQL = glbSQL & "  or  tpCalculo = 1)" ' pega créditos de vencimentos padrões e férias
                        Else
                            glbSQL = glbSQL & ")"
                        End If
                        glbSQL = glbSQL & " and (year(dtCompetencia) = " & locAnoBase & ") "
                        glbSQL = glbSQL & " ORDER BY "
                        If snpTopico("cdTipoRegistro").Value = "RTPA" And locAnoBase >= 2016 Then
                            glbSQL = glbSQL & " cdbeneficiario , "
                        End If
                        If locALES <> False Then
                            glbSQL = glbSQL & " dtPagamento DESC, tpCalculo"
                        Else
                            ' ordem modificada pois há origens de Verbas misturadas VT
                            glbSQL = glbSQL & " dtPagamento, tpCalculo"
                        End If
                        snpFicha.Filter = glbSQL
                        snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                        ' Se nāo houver movimentacōes após rescisāo do contrato (Mes 12 vazio), deve-se...
                        ' ... verificar se há movimentacōes em 13 Mes e 13
                        If snpWk.EOF = False Then
                            snpWk.MoveLast(0)
                            snpWk.MoveFirst()
                        End If
                    End If
                Else
                    ' Other topics are selected by payment year.
                    locSQL = locSQL & " and (year(dtPagamento) = " & locAnoBase & ")"

                    glbSQL = locSQL
                    ' With LocNaoTransitaRescisao, tpCalculo 1 and 2 are taken only for a
                    ' dismissed employee. Without it they are always taken, along with tpCalculo 8
                    ' when loctpRegimeIRCaixa is -1, the VB True value.
                    If LocNaoTransitaRescisao Then
                        glbSQL = glbSQL & " and (tpCalculo = 9 or tpCalculo =  10" '   ESTADO E FEDERAL = 5,6,9
                        ' Record types RIP65, RIO and RIMOG also take tpCalculo 6; in the row walk
                        ' those rows go straight into month 13.
                        If snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG" Then
                            glbSQL = glbSQL & "  or  tpCalculo = 6    " '  só serve para o topico 65 anos
                        End If
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            glbSQL = glbSQL & "  or   tpCalculo = 1" ' pega créditos de vencimentos padrões e férias
                            glbSQL = glbSQL & " or tpCalculo = 2 )" ' pega créditos de 13 salário proporcional da rescisão
                        Else
                            glbSQL = glbSQL & ")"
                        End If
                    Else
                        glbSQL = glbSQL & " and (tpCalculo = 9  or tpCalculo =  10 " '   ESTADO E FEDERAL = 5,6,9
                        If snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG" Then
                            glbSQL = glbSQL & "  or  tpCalculo = 6    " '  só serve para o topico 65 anos
                        End If
                        If loctpRegimeIRCaixa = -1 Then
                            glbSQL = glbSQL & "  or  tpCalculo = 8    "
                        End If
                        glbSQL = glbSQL & "  or   tpCalculo = 1" ' pega créditos de vencimentos padrões e férias
                        glbSQL = glbSQL & " or tpCalculo = 2) " ' pega créditos de 13 salário proporcional da rescisão
                    End If
                    glbSQL = glbSQL & " ORDER BY "
                    If snpTopico("cdTipoRegistro").Value = "RTPA" And locAnoBase >= 2016 Then
                        glbSQL = glbSQL & " cdbeneficiario , "
                    End If
                    If locALES <> False Then
                        glbSQL = glbSQL & " dtPagamento DESC, tpCalculo"
                    Else
                        ' ordem modificada pois há origens de Verbas misturadas VT
                        glbSQL = glbSQL & " dtPagamento, tpCalculo"
                    End If
                    snpFicha.Filter = glbSQL
                    snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    ' Se nāo houver movimentacōes após rescisāo do contrato (Mes 12 vazio), deve-se...
                    ' ... verificar se há movimentacōes em 13 Mes e 13
                    If snpWk.EOF = False Then
                        snpWk.MoveLast(0)
                        snpWk.MoveFirst()
                    End If
                End If
                ' Reset per topic so the ALES exemption check starts afresh; LocIsencaoAte itself
                ' is not reset.
                LocAnoMesPagtoAnt = 0
                ' Each row either jumps to NextRegistro or, after the month-group bookkeeping, is
                ' signed and added to locValor. The group total is moved into LocVLMes whenever
                ' the payment month changes and once more after the loop.
                Do While snpWk.EOF = False
                    ' Criar uma linha de folha de pessoal para cada beneficiario...
                    ' ... e zera os meses e busca o próximo beneficiário - Apenas para o RTPA
                    If (snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA") AndAlso cdBeneficiarioAnt = 0 Then
                        ' For RTPA and ESPA topics, the first row sets the beneficiary being
                        ' collected.
                        cdBeneficiarioAnt = CShort(snpWk("cdBeneficiario").Value)
                    End If
                    ' For ALES topic 5, rows of the listed verbas find the exemption month. Such a
                    ' row raises LocIsencaoAte to its competência month if that month is higher.
                    ' Once LocAnoMesPagtoAnt holds a competência, rows of those verbas with a
                    ' different competência are skipped. The month is read as "mm" text, e.g.
                    ' "07", and compared as 7.
                    If VB6Methods.CDate6(LocAnoMesPagtoAnt) <> snpWk("DtCompetencia").Value And locALES And snpTopico("cdTopico").Value = 5 Then
                        Select Case snpWk("cdVerba").Value
                            Case 544, 548, 549, 550, 551, 556, 564, 567, 568
                                If LocAnoMesPagtoAnt <> 0 Then GoTo NextRegistro
                                If VB6Methods.Format6(snpWk("DtCompetencia").Value, "mm", 0, 0) > LocIsencaoAte Then
                                    LocIsencaoAte = VB6Methods.Format6(snpWk("DtCompetencia").Value, "mm", 0, 0)
                                End If
                                LocAnoMesPagtoAnt = snpWk("DtCompetencia").Value
                        End Select
                    End If
                    ' No topico 5 o total de lançamentos das Verbas de 5.14 é maior do que um já que...
                    ' ... o Abono 13 não é fixo com um único lançamento...
                    If snpTopico("cdTopico").Value = 5 Then
                        ' Checks the base year again for each row: by competência for topic 5 and
                        ' by payment for the others, matching how each filter selected them.
                        If DateAndTime.Year(snpWk("DtCompetencia").Value) <> locAnoBase Then GoTo NextRegistro
                    Else
                        If DateAndTime.Year(snpWk("DtPagamento").Value) <> locAnoBase Then GoTo NextRegistro
                    End If

                    ' Verificar se a transferencia do Estado é do Dezembro para o Janeiro
                    If LocInTransfer.Value = "D" Or LocInTransfer.Value = "O" Then
                        ' For transfers of type "D" or "O", rows paid in a month earlier than
                        ' LocDtInicio's month are ignored; e.g. with LocDtInicio in March, a
                        ' February payment is skipped. Only months are compared, not years.
                        If Month(snpWk("DtPagamento").Value) < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo NextRegistro
                        End If
                    End If

                    ' tpCalculo 7 rows of topic 5 count only when paid in the base year, and never
                    ' for verbas 1299 and 1377.
                    If snpWk("tpCalculo").Value = 7 And snpTopico("cdTopico").Value = 5 Then
                        If DateAndTime.Year(snpWk("DtPagamento").Value) <> locAnoBase Then
                            GoTo NextRegistro
                        ElseIf snpWk("cdVerba").Value = 1299 Or snpWk("cdVerba").Value = 1377 Then
                            ' Fiz isso para verificar se o funcionário teve férias na competência 12 porém com pagamento no ano seguinte /
                            ' Houve necessidade pois estavam caindo no Mes de janeiro em "0"
                            GoTo NextRegistro
                        End If
                    End If

                    ' Topic 5 rows paid in the following year leave out locCdVerba1142 and
                    ' locCdVerba1143. If no group is open, such a row opens one keyed on its
                    ' competência rather than its payment date, and its bucket month further down
                    ' also comes from the competência. Example: competência December of the base
                    ' year, paid the next January, lands in month 12.
                    If DateAndTime.Year(snpWk("DtPagamento").Value) = locAnoBase + 1 And snpTopico("cdTopico").Value = 5 Then
                        If snpWk("cdVerba").Value = locCdVerba1142 Or snpWk("cdVerba").Value = locCdVerba1143 Then
                            GoTo NextRegistro
                        End If
                        If locDtPagtoAnt = "" Then
                            ' Para nāo fazer setar indicador de presença do Mês 13 (conforme faz nas verbas acima...)
                            locDtPagtoAnt = snpWk("DtCompetencia").Value
                            locDtCompAnt = snpWk("DtCompetencia").Value
                            LoctpCalculoAnt = 0
                            locValor = 0
                            LoctpCalculoAnt = 0
                        End If
                    ElseIf snpTopico("cdTopico").Value = 5 AndAlso VB6Methods.IsDate6(snpFunc("dtRescisao").Value) AndAlso DateAndTime.Year(CDate(snpFunc("dtRescisao").Value)) = DateAndTime.Year(CDate(snpWk("DtCompetencia").Value)) Then
                        ' Quer dizer que a Rescisão foi realizada no mesmo ano do Abono Verbas de Abono pago em Janeiro.
                        If LoctpCalculoAnt = 1 Then
                            ' Reached for topic 5 with a valid dtRescisao in the row's competência
                            ' year, once a tpCalculo 1 row has set LoctpCalculoAnt. The first
                            ' payment date is kept, and the first tpCalculo 6 row ends
                            ' accumulation. If that row's payment month differs, locValor
                            ' (zero-floored except for 5.1) is written to the kept date's month.
                            ' Either way the flag becomes 1. locDtPagtoAnt is not moved in this
                            ' branch.
                            If locDtPagtoTransferenciaRescisao = "" Then
                                ' Deste modo ele só vai pegar a data de Pagamento...
                                ' ... se nos casos com rescisões o tipoCalculo = 6...
                                ' ... porque tem casos em que a rescisao é feita em Dezembro e Parcelada...
                                ' ... porém as Folhas Mensais do qual foi realizado o Recalculo dos 13Slrs...
                                ' ... com tpCalculo 7 não vão somar pois está selecionando apenas tpCalculo 6 proporcional
                                locDtPagtoTransferenciaRescisao = snpWk("DtPagamento").Value
                            End If
                            ' Essa condição o tipoCalculo = 6 foi adicionada pois tem casos que a rescisão é feita em Dezembro...
                            ' ... tipoCalculo 7 e podem ser feitas em duas parcelas, ou seja, 50% das verbas, como Ferias Proporcionais...
                            ' ... sendo pagas em 5.10 e um outro pagamento da Verba 1197 em janeiro...
                            ' ... com tpCalculo 7 não vão somar pois está selecionando apenas tpCalculo 6 proporcional
                            If snpWk("tpCalculo").Value = 6 Then
                                If locMesCorrenteTransfer = 0 Then
                                    If VB6Methods.Format6(snpWk("DtPagamento").Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locDtPagtoTransferenciaRescisao, "yyyy/mm", 0, 0) Then
                                        If locDtPagtoTransferenciaRescisao <> "" Then
                                            locMes = DateAndTime.Month(CDate(locDtPagtoTransferenciaRescisao))
                                            If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                                If locValor < 0 Then locValor = 0
                                            End If
                                            LocVLMes(locMes) = locValor
                                        End If
                                    End If
                                    locMesCorrenteTransfer = 1
                                End If
                            End If
                        ElseIf LocDtPagtoTransferenciaRescisao13A = "" Then
                            LocDtPagtoTransferenciaRescisao13A = snpWk("DtPagamento").Value
                        End If
                        If locMesCorrenteTransfer = 1 Then ' Essa condição se refere as VERBAS de Férias Proporcionais e Abono Pecuniário da Rescisão
                            GoTo NextRegistro
                        End If
                    ElseIf VB6Methods.Format6(snpWk("DtPagamento").Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locDtPagtoAnt, "yyyy/mm", 0, 0) Then
                        ' A new payment year/month closes the previous group, putting locValor
                        ' into the month of locDtPagtoAnt. Example, with every row counted:
                        ' payments of 100 and 50 in March, then 70 in April, put 150 into month 3
                        ' when the April row arrives, and the 70 is stored after the loop.
                        If locDtPagtoAnt <> "" Then
                            locMes = DateAndTime.Month(CDate(locDtPagtoAnt))
                            ' The 3.1 total is kept in LocVLMesTopico31 before any zero floor, for
                            ' the 3.5 and 4.5 check at the end of the topic.
                            If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                                LocVLMesTopico31(locMes) = locValor
                            End If
                            ' The key joins the digits, so topic 3 subtopic 1 gives 31. Negative
                            ' totals become zero except for 31 and 51, but the next check zeroes a
                            ' negative 5.1 as well, so only 3.1 keeps a negative total in this
                            ' flush.
                            If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 AndAlso Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                If locValor < 0 Then locValor = 0
                            End If
                            If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 And locValor < 0 Then
                                locValor = 0
                            End If
                            LocVLMes(locMes) = locValor
                        End If
                        ' For RTPA and ESPA, a beneficiary change at a month change writes the
                        ' previous beneficiary's set. From 2010, when any month is non-zero, the
                        ' array is cleared and the new beneficiary taken. An all-zero set is
                        ' written for the old beneficiary without switching. Below 2010 the call
                        ' carries no record type or beneficiary.
                        If snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA" Then
                            If cdBeneficiarioAnt <> snpWk("cdBeneficiario").Value Then
                                If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 Then
                                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, snpTopico("cdTipoRegistro").Value, cdBeneficiarioAnt)
                                ElseIf locAnoBase < 2010 Then
                                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, "", 0)
                                Else
                                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, snpTopico("cdTipoRegistro").Value, cdBeneficiarioAnt)
                                    ReDim LocVLMes(13)
                                    cdBeneficiarioAnt = CShort(snpWk("cdBeneficiario").Value)
                                End If
                            End If
                        End If
                        ' The new group starts from this row's payment and competência dates, an
                        ' empty total and no tpCalculo yet.
                        locDtPagtoAnt = snpWk("DtPagamento").Value ' Está aqui pois há vários funcionários com 2 meses de Rescisão...
                        locDtCompAnt = snpWk("DtCompetencia").Value ' locDtCompAnt -> Usado para armazenar o valor da verba anterior...
                        ' ... qdo há junta de verba no próximo mês a compara com ela para soma-la
                        LoctpCalculoAnt = 0
                        locValor = 0
                        LoctpCalculoAnt = 0
                    ElseIf VB6Methods.Format6(snpWk("DtPagamento").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(locDtPagtoAnt, "yyyy/mm", 0, 0) And (snpTopico("cdTipoRegistro").Value = "RTPA" Or snpTopico("cdTipoRegistro").Value = "ESPA") And snpTopico("cdTopico").Value = 5 Then
                        ' Topic 5 RTPA/ESPA rows in the same payment month but for another
                        ' beneficiary also close the group. The total is stored in that month, the
                        ' old beneficiary's set is written as in the month-change case, and the
                        ' group restarts from this row.
                        If cdBeneficiarioAnt <> snpWk("cdBeneficiario").Value Then
                            locMes = DateAndTime.Month(CDate(locDtPagtoAnt))
                            If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                                LocVLMesTopico31(locMes) = locValor
                            End If
                            If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 AndAlso Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                                If locValor < 0 Then locValor = 0
                            End If
                            LocVLMes(locMes) = locValor
                            If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 Then
                                GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, snpTopico("cdTipoRegistro").Value, cdBeneficiarioAnt)
                            ElseIf locAnoBase < 2010 Then
                                GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, "", 0)
                            Else
                                GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, snpTopico("cdTipoRegistro").Value, cdBeneficiarioAnt)
                                ReDim LocVLMes(13)
                                cdBeneficiarioAnt = CShort(snpWk("cdBeneficiario").Value)
                            End If
                        End If
                        locDtPagtoAnt = snpWk("DtPagamento").Value
                        locDtCompAnt = snpWk("DtCompetencia").Value
                        LoctpCalculoAnt = 0
                        locValor = 0
                        LoctpCalculoAnt = 0
                    End If

                    ' Within a group, the first tpCalculo met is kept. A row with a different
                    ' tpCalculo whose competência year/month equals the group's is skipped.
                    ' Example: in a group opened by a tpCalculo 1 row with March competência, a
                    ' tpCalculo 9 row with March competência is skipped, while one with April
                    ' competência is counted. tpCalculo 2 rows are exempt from this rule here.
                    If snpTopico("cdTopico").Value <> 5 Then
                        ' Foi alterada a sequencia abaixo pois...
                        ' ... onde havia rescisões em Janeiro a VERBA 1111 Recalculada...
                        ' ... pagava Indevidamente as VERBAS de Base Férias que estavam como tipo 2
                        If LoctpCalculoAnt = 0 Then LoctpCalculoAnt = snpWk("tpCalculo").Value

                        If snpWk("tpCalculo").Value <> 2 AndAlso snpWk("tpCalculo").Value <> LoctpCalculoAnt Then
                            If VB6Methods.Format6(snpWk("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                GoTo NextRegistro
                            End If
                        End If
                    Else
                        ' Topic 5 applies the same rule only to tpCalculo 1, 6 and 9; other values
                        ' neither set the kept tpCalculo nor are tested against it.
                        If snpWk("tpCalculo").Value = 1 Or snpWk("tpCalculo").Value = 6 Or snpWk("tpCalculo").Value = 9 Then
                            If LoctpCalculoAnt = 0 Then LoctpCalculoAnt = snpWk("tpCalculo").Value
                            ' Casos de funcionários com Rescisões parceladas (Verbas 1299 e 1197)...
                            ' ... eles serão julgados como Transferência de Rescisão (Pois não ganham um Abono Salarial)
                            If snpWk("tpCalculo").Value <> LoctpCalculoAnt Then
                                If VB6Methods.Format6(snpWk("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                    GoTo NextRegistro
                                End If
                            End If
                        End If
                    End If
                    ' Picks the bucket month. Topic 5 rows paid in the following year use their
                    ' competência month; RIP65, RIO and RIMOG rows of tpCalculo 6 paid in the base
                    ' year use 13; every other row uses its payment month.
                    If DateAndTime.Year(CDate(snpWk("DtPagamento").Value)) = locAnoBase + 1 And snpTopico("cdTopico").Value = 5 Then
                        locMes = DateAndTime.Month(snpWk("DtCompetencia").Value)
                    ElseIf DateAndTime.Year(snpWk("DtPagamento").Value) = locAnoBase And (snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG") And snpWk("tpCalculo").Value = 6 Then
                        locMes = 13
                    Else
                        locMes = DateAndTime.Month(snpWk("DtPagamento").Value)
                    End If
                    ' É pedido para juntar a 1299 de Complemento de remuneração
                    ' nesse caso cai a verba origem no cadastro (nesse caso 1299)
                    ' Somente quando os tópicos forem iguais (ou seja, 1299 do tópico Rendimentos Isentos e Nāo Tributáveis)
                    If snpWk("cdVerba").Value = 1299 And snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 4 Then
                        ' Verba 1299 under 5.4, and verbas 1158 and 1197 under 3.6, are kept in
                        ' their own arrays and written later under their verba code. Only rows
                        ' with inRetificacao "B" are stored, and each stores rather than adds, so
                        ' a later row in the same month replaces an earlier one. Other rows of
                        ' these verba/topic pairs add nothing.
                        If snpWk("inRetificacao").Value = "B" Then
                            locVl1299(locMes) = snpWk("vlMensal").Value
                        End If
                    ElseIf snpWk("cdVerba").Value = 1158 And snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 6 Then
                        If snpWk("inRetificacao").Value = "B" Then
                            locVl1158(locMes) = snpWk("vlMensal").Value
                        End If
                    ElseIf snpWk("cdVerba").Value = 1197 And snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 6 Then
                        If snpWk("inRetificacao").Value = "B" Then
                            locVl1197(locMes) = snpWk("vlMensal").Value
                        End If
                    Else

                        ' The sign starts as "+" unless inOperacao is "-".
                        locOperacao.Value = "+"
                        If Not IsNull(snpWk("inOperacao").Value) Then
                            If snpWk("inOperacao").Value = "-" Then
                                locOperacao.Value = "-"
                            End If
                        End If
                        ' For rows whose inRetificacao is not "B", rows whose origin verba is
                        ' 1138, 1139, 1111, 1113 or 1116 are dropped, and the sign may be flipped
                        ' by the verba's category.
                        If snpWk("inRetificacao").Value <> "B" Then
                            loccdVerba = CShort(snpWk("cdverbaOrigem").Value)

                            ' Essas verbas nao devem levar baseadas em Verbas de Folha Congelada
                            ' pois geralmente sao RETROATIVAS e podem levar a duplicidade pois as verbas de origem já estão somadas em outros topicos
                            If loccdVerba <> 0 Then
                                If loccdVerba = 1138 Or loccdVerba = 1139 Or loccdVerba = 1111 Or loccdVerba = 1113 Or loccdVerba = 1116 Then
                                    GoTo NextRegistro ' Essas verbas 1138 e 1139 nao podem ser somadas por ser proporcional de Ferias.
                                End If
                            End If

                            ' locArrayCategoria is indexed by verba code. Categories P and V flip
                            ' the sign when inRetificacao is "D", category D flips it when
                            ' inRetificacao is "C", and any other category keeps it. Example:
                            ' category P, inOperacao "+" and inRetificacao "D" give "-", so
                            ' vlMensal is subtracted.
                            locTpCategoria.Value = "F"
                            locTpCategoria.Value = locArrayCategoria(CInt(snpWk("cdVerba").Value)).Value
                            If locTpCategoria.Value = "P" Then
                                If snpWk("inRetificacao").Value = "D" Then
                                    If locOperacao.Value = "-" Then
                                        ' CRÉDITO NO PASSADO
                                        locOperacao.Value = "+"
                                    Else
                                        ' DÉBITO NO PASSADO
                                        locOperacao.Value = "-"
                                    End If
                                End If
                            ElseIf locTpCategoria.Value = "D" Then
                                If snpWk("inRetificacao").Value = "C" Then
                                    If locOperacao.Value = "+" Then
                                        ' DÉBITO NO PASSADO
                                        locOperacao.Value = "-"
                                    Else
                                        ' CREDITO NO PASSADO
                                        locOperacao.Value = "+"
                                    End If
                                End If
                            ElseIf locTpCategoria.Value = "V" Then
                                If snpWk("inRetificacao").Value = "D" Then
                                    If locOperacao.Value = "-" Then
                                        ' CRÉDITO NO PASSADO
                                        locOperacao.Value = "+"
                                    Else
                                        ' DÉBITO NO PASSADO
                                        locOperacao.Value = "-"
                                    End If
                                End If
                            End If
                        End If
                        ' locdtRescisao marks rows on or after a dismissal in the base year,
                        ' comparing months by competência for topic 5 and by payment otherwise.
                        ' Every row is marked when the dismissal is in another year. Example:
                        ' after a June dismissal, a row paid in May is unmarked and one paid in
                        ' July is marked.
                        locdtRescisao = ""
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            If DateAndTime.Year(CDate(snpFunc("dtRescisao").Value)) = locAnoBase Then
                                If snpTopico("cdTopico").Value = 5 Then
                                    If DateAndTime.Month(CDate(snpFunc("dtRescisao").Value)) <= DateAndTime.Month(CDate(snpWk("DtCompetencia").Value)) Then
                                        locdtRescisao = snpFunc("dtRescisao").Value
                                    End If
                                Else
                                    If DateAndTime.Month(CDate(snpFunc("dtRescisao").Value)) <= DateAndTime.Month(CDate(snpWk("DtPagamento").Value)) Then
                                        locdtRescisao = snpFunc("dtRescisao").Value
                                    End If
                                End If
                            Else
                                locdtRescisao = snpFunc("dtRescisao").Value
                            End If
                        End If
                        ' Under 5.1, after a dismissal, a tpCalculo 1 row of verba 1299 is kept
                        ' only if the ledger holds some tpCalculo 1 row of this contract on a
                        ' category 'P' verba mapped to 5.1 for the base year. Otherwise the row is
                        ' skipped and the kept tpCalculo cleared. The answer is read from
                        ' glbSnapShot.
                        If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 AndAlso locdtRescisao <> "" Then
                            If snpWk("tpCalculo").Value = 1 AndAlso snpWk("cdVerba").Value = 1299 Then
                                glbSQL = "Select vlMensal from " & locFichaFinanceiraDirf
                                glbSQL = glbSQL & " where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & snpFunc("sqContrato").Value
                                glbSQL = glbSQL & " and tpCalculo = 1"
                                glbSQL = glbSQL & " and cdVerba in(Select DirfVerbaTopico.cdVerba from DirfVerbaTopico,Verba"
                                glbSQL = glbSQL & " where DirfVerbaTopico.dtAnoBase = " & locAnoBase
                                glbSQL = glbSQL & " and DirfVerbaTopico.cdTopico = 5 "
                                glbSQL = glbSQL & " and DirfVerbaTopico.cdSubTopico = 1"
                                glbSQL = glbSQL & " and Verba.cdVerba = DirfVerbaTopico.cdVerba"
                                glbSQL = glbSQL & " and tpCategoria = 'P')"
                                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SNAPSHOT, glbPlataforma)
                                If glbSnapShot.EOF = True Then
                                    glbSnapShot.Close()
                                    LoctpCalculoAnt = 0
                                    GoTo NextRegistro
                                End If
                                glbSnapShot.Close()
                            End If
                        End If
                        ' INSS - subtopico 6 limita em Verba Ferias
                        If snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 6 AndAlso locdtRescisao <> "" Then
                            ' Subtopic 6 runs the same check, still against the verbas of subtopic
                            ' 1.
                            If snpWk("tpCalculo").Value = 1 AndAlso snpWk("cdVerba").Value = 1299 Then
                                glbSQL = "Select vlMensal from " & locFichaFinanceiraDirf
                                glbSQL = glbSQL & " where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & snpFunc("sqContrato").Value
                                glbSQL = glbSQL & " and tpCalculo = 1"
                                glbSQL = glbSQL & " and cdVerba in(Select DirfVerbaTopico.cdVerba from DirfVerbaTopico,Verba"
                                glbSQL = glbSQL & " where DirfVerbaTopico.dtAnoBase = " & locAnoBase
                                glbSQL = glbSQL & " and DirfVerbaTopico.cdTopico = 5 "
                                glbSQL = glbSQL & " and DirfVerbaTopico.cdSubTopico = 1"
                                glbSQL = glbSQL & " and Verba.cdVerba = DirfVerbaTopico.cdVerba"
                                glbSQL = glbSQL & " and tpCategoria = 'P')"
                                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SNAPSHOT, glbPlataforma)
                                If glbSnapShot.EOF = True Then
                                    glbSnapShot.Close()
                                    LoctpCalculoAnt = 0
                                    GoTo NextRegistro
                                End If
                                glbSnapShot.Close()
                            End If
                        End If

                        ' For unmarked rows, nrMes 13 always counts. Verba 1158 under 3.7 with
                        ' tpCalculo 8 under cash regime falls into an empty branch and adds
                        ' nothing. Rows of tpCalculo values not handled below add nothing either.
                        If locdtRescisao = "" Then
                            If snpWk("nrMes").Value = 13 Then
                                ' A null operation adds like "+", and "-" subtracts; the same
                                ' three-way choice repeats in every counting branch below.
                                If IsNull(locOperacao.Value) Then
                                    locValor = locValor + snpWk("vlMensal").Value
                                ElseIf locOperacao.Value = "-" Then
                                    locValor = locValor - snpWk("vlMensal").Value
                                Else
                                    locValor = locValor + snpWk("vlMensal").Value
                                End If
                                ' Não tem Adiantamento de Verba 1158...
                            ElseIf loctpRegimeIRCaixa = -1 And snpWk("cdVerba").Value = 1158 And snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 7 And snpWk("tpCalculo").Value = 8 Then
                            ElseIf snpWk("tpCalculo").Value = 9 Or snpWk("tpCalculo").Value = 10 Or snpWk("tpCalculo").Value = 2 Or (snpWk("tpCalculo").Value = 8 And loctpRegimeIRCaixa = -1) Then
                                ' tpCalculo 9, 10, 2, and 8 under cash regime count only when
                                ' nrMes is 0 or equals the bucket month. Example: a tpCalculo 9
                                ' row with nrMes 4 paid in April counts, but with nrMes 3 it does
                                ' not.
                                If snpWk("nrMes").Value = 0 Then ' RESCISAO
                                    If IsNull(locOperacao.Value) Then
                                        locValor = locValor + snpWk("vlMensal").Value
                                    ElseIf locOperacao.Value = "-" Then
                                        locValor = locValor - snpWk("vlMensal").Value
                                    Else
                                        locValor = locValor + snpWk("vlMensal").Value
                                    End If
                                ElseIf snpWk("nrMes").Value = locMes Then
                                    If IsNull(locOperacao.Value) Then
                                        locValor = locValor + snpWk("vlMensal").Value
                                    ElseIf locOperacao.Value = "-" Then
                                        locValor = locValor - snpWk("vlMensal").Value
                                    Else
                                        locValor = locValor + snpWk("vlMensal").Value
                                    End If
                                End If
                            ElseIf snpWk("tpCalculo").Value = 6 And (snpTopico("cdTipoRegistro").Value = "RIP65" Or snpTopico("cdTipoRegistro").Value = "RIO" Or snpTopico("cdTipoRegistro").Value = "RIMOG") Then
                                ' RIP65, RIO and RIMOG rows of tpCalculo 6 go straight into
                                ' LocVLMes(13), bypassing locValor, and the kept tpCalculo is
                                ' cleared.
                                LocVLMes(13) = LocVLMes(13) + snpWk("vlMensal").Value
                                locMes = DateAndTime.Month(snpWk("DtPagamento").Value)
                                LoctpCalculoAnt = 0
                            End If
                        Else ' ABAIXO CÓDIGO SE REFERE A QUANDO HOUVER RESCISAO
                            ' For marked rows every tpCalculo counts, still only when nrMes is 13,
                            ' 0 or the bucket month.
                            If snpWk("nrMes").Value = 13 Then
                                If IsNull(locOperacao.Value) Then
                                    locValor = locValor + snpWk("vlMensal").Value
                                ElseIf locOperacao.Value = "-" Then
                                    locValor = locValor - snpWk("vlMensal").Value
                                Else
                                    locValor = locValor + snpWk("vlMensal").Value
                                End If
                            ElseIf snpWk("nrMes").Value = 0 Then
                                If IsNull(locOperacao.Value) Then
                                    locValor = locValor + snpWk("vlMensal").Value
                                ElseIf locOperacao.Value = "-" Then
                                    locValor = locValor - snpWk("vlMensal").Value
                                Else
                                    locValor = locValor + snpWk("vlMensal").Value
                                End If
                            ElseIf snpWk("nrMes").Value = locMes Then
                                If IsNull(locOperacao.Value) Then
                                    locValor = locValor + snpWk("vlMensal").Value
                                ElseIf locOperacao.Value = "-" Then
                                    locValor = locValor - snpWk("vlMensal").Value
                                Else
                                    locValor = locValor + snpWk("vlMensal").Value
                                End If
                            End If
                        End If
                    End If
' Every skip in the walk lands here, so skipped rows leave locValor and the group dates untouched.
NextRegistro:
                    snpWk.MoveNext()
                Loop
                ' For topic 5 with a kept 13A date, the final total goes to that date's month, and
                ' may be written again below to the month of locDtPagtoAnt.
                If snpTopico("cdTopico").Value = 5 AndAlso VB6Methods.IsDate6(LocDtPagtoTransferenciaRescisao13A) Then
                    locMes = DateAndTime.Month(CDate(LocDtPagtoTransferenciaRescisao13A))
                    LocVLMes(locMes) = locValor
                End If
                ' Stores the last open group. For topic 5 RTPA, a final bucket month of 13 stays
                ' 13; otherwise the month of locDtPagtoAnt is used.
                If locDtPagtoAnt <> "" Then
                    ' Esses topicos precisam somar a primeira Transferencia de Rescisao e não somar com a segunda Transferencia...
                    ' ... e sim Zerar, ou seja, pegar apenas a primeira
                    If snpTopico("cdTopico").Value = 5 And snpTopico("cdTipoRegistro").Value = "RTPA" And locMes = 13 Then
                        locMes = 13
                    Else
                        locMes = DateAndTime.Month(CDate(locDtPagtoAnt))
                    End If
                    If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                        LocVLMesTopico31(locMes) = locValor
                    End If
                    ' Negative totals become zero here except for 5.1, for 5.3, and for 3.1 when
                    ' locIdentificouTransferenciaRescisao is set.
                    If Not (snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1) AndAlso Not (snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 3) AndAlso Not (snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 And locIdentificouTransferenciaRescisao) AndAlso locValor < 0 Then
                        locValor = 0
                    End If
                    LocVLMes(locMes) = locValor
                End If
                ' snpWk is closed for each topic, while snpFicha stays open for the next topic's
                ' filter.
                snpWk.Close()

            End If
            ' SOMA A VERBA DE TRANSFERENCIA
            ' Só há este subtopico se inicia o cálculo de transição com rescisāo
            If snpTopico("cdTopico").Value = 5 AndAlso (snpTopico("cdSubTopico").Value = 1 Or snpTopico("cdSubTopico").Value = 3) AndAlso locArraySubTopico(CInt("5" & snpTopico("cdSubTopico").Value)).Value = "S" Then
                ' zerando a variável de valor a cada topico/subtopico...
                locValor = 0
                locDtPagtoAnt = ""
                locDtCompAnt = ""
                LoctpCalculoAnt = 0
                ' Second pass for 5.1 and 5.3 when enabled, over rows paid in the base year with
                ' competência in the year before; its result is added to LocVLMes rather than
                ' replacing it.
                locSQL = "  (cdTopico = " & snpTopico("cdTopico").Value
                locSQL = locSQL & "   and  cdSubTopico = " & snpTopico("cdSubTopico").Value & ")"

                locSQL = locSQL & "   and (year(dtPagamento) = " & locAnoBase & ")"

                glbSQL = locSQL
                ' Parti do principio que so pode haver 2 Transferencias 13N/13A...
                ' Tambem quando houver outra Verba so colocar mais tipos.
                glbSQL = glbSQL & " and (tpCalculo = 7)"
                glbSQL = glbSQL & " and (year(dtCompetencia) = " & (locAnoBase - 1) & ") "
                glbSQL = glbSQL & " ORDER BY dtPagamento, tpCalculo"
                snpFicha.Filter = glbSQL
                snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                If snpWk.EOF = False Then
                    snpWk.MoveLast(0)
                    snpWk.MoveFirst()
                End If
                ' With no tpCalculo 7 rows, tpCalculo 9 is used, plus tpCalculo 1 when
                ' LocNaoTransitaRescisao is set and the dismissal fell in the base year or the one
                ' before.
                If snpWk.EOF Then
                    glbSQL = locSQL
                    If LocNaoTransitaRescisao Then
                        glbSQL = glbSQL & " and (tpCalculo = 9 " '   ESTADO E FEDERAL = 5,6,9
                        ' Quer dizer que a Rescisão foi realizada no mesmo mês ou Mês posterior não processado
                        If Not IsNull(snpFunc("dtRescisao").Value) Then
                            If DateAndTime.Year(CDate(snpFunc("dtRescisao").Value)) = locAnoBase Or DateAndTime.Year(CDate(snpFunc("dtRescisao").Value)) = locAnoBase - 1 Then
                                glbSQL = glbSQL & "  or  tpCalculo = 1)" ' pega créditos de vencimentos padrões e férias
                            Else
                                glbSQL = glbSQL & ")"
                            End If
                        Else
                            glbSQL = glbSQL & ")"
                        End If
                    Else
                        ' Without LocNaoTransitaRescisao, the fallback is tpCalculo 9 alone.
                        glbSQL = glbSQL & " and (tpCalculo = 9) "   '   ESTADO E FEDERAL = 5,6,9
                    End If
                    glbSQL = glbSQL & " and (year(dtCompetencia) = " & (locAnoBase - 1) & ") "
                    glbSQL = glbSQL & " ORDER BY dtPagamento, tpCalculo"
                    snpFicha.Filter = glbSQL
                    snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    ' Se nāo houver movimentacōes após rescisāo do contrato (Mes 12 vazio), deve-se...
                    ' ... verificar se há movimentacōes em 13 Mes e 13
                    If snpWk.EOF = False Then
                        snpWk.MoveLast(0)
                        snpWk.MoveFirst()
                    End If
                End If

                Do While snpWk.EOF = False
                    ' Only locCdVerba1142 and locCdVerba1143 rows paid in the base year count
                    ' here; every other row is passed over.
                    If snpWk("cdVerba").Value = locCdVerba1142 Or snpWk("cdVerba").Value = locCdVerba1143 Then
                        ' Em DIRF cada verba é uma linha em FICHAFINANCEIRADIRF, não se pode mais somar verbas iguais.
                        ' Se não pode mais somar verbas iguais fica difícil também deixar que ANO POSTERIOR seja permitido somar com o Transferencia 13.
                        If DateAndTime.Year(CDate(snpWk("DtPagamento").Value)) = locAnoBase Then

                            ' Verificar se a transferencia do Estado é do Dezembro para o Janeiro
                            If LocInTransfer.Value = "D" Or LocInTransfer.Value = "O" Then
                                If Month(snpWk("DtPagamento").Value) < Month(VB6Methods.CDate6(LocDtInicio)) Then
                                    GoTo NextRegistroTransferencia
                                End If
                            End If
                            ' Groups by payment month as in the main walk, but a closing group
                            ' overwrites LocVLMes for its month, and negatives become zero except
                            ' for 5.1.
                            If VB6Methods.Format6(snpWk("DtPagamento").Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locDtPagtoAnt, "yyyy/mm", 0, 0) Then
                                If locDtPagtoAnt <> "" Then
                                    locMes = DateAndTime.Month(CDate(locDtPagtoAnt))
                                    If Not (snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1) Then
                                        If locValor < 0 Then locValor = 0
                                    End If
                                    LocVLMes(locMes) = locValor
                                End If
                                locDtPagtoAnt = snpWk("DtPagamento").Value
                                locDtCompAnt = snpWk("DtCompetencia").Value
                                LoctpCalculoAnt = 0

                                locValor = 0

                                LoctpCalculoAnt = 0
                            End If
                            ' Same tpCalculo rule as the main walk; topic 5 applies it only to
                            ' tpCalculo 1 and 9.
                            If snpTopico("cdTopico").Value <> 5 Then
                                If LoctpCalculoAnt = 0 Then LoctpCalculoAnt = snpWk("tpCalculo").Value
                                If snpWk("tpCalculo").Value <> LoctpCalculoAnt Then
                                    If VB6Methods.Format6(snpWk("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                        GoTo NextRegistroTransferencia
                                    End If
                                End If
                            Else
                                If snpWk("tpCalculo").Value = 1 Or snpWk("tpCalculo").Value = 9 Then
                                    If LoctpCalculoAnt = 0 Then LoctpCalculoAnt = snpWk("tpCalculo").Value
                                    If snpWk("tpCalculo").Value <> LoctpCalculoAnt Then
                                        If VB6Methods.Format6(snpWk("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(locDtCompAnt, "yyyy/mm", 0, 0) Then
                                            GoTo NextRegistroTransferencia
                                        End If
                                    End If
                                End If
                            End If

                            locOperacao.Value = "+"
                            If Not IsNull(snpWk("inOperacao").Value) Then
                                If snpWk("inOperacao").Value = "-" Then
                                    locOperacao.Value = "-"
                                End If
                            End If
                            ' The bucket month here is always the payment month.
                            locMes = DateAndTime.Month(CDate(snpWk("DtPagamento").Value))

                            ' Same origin-verba drop and category sign flip as the main walk.
                            If snpWk("inRetificacao").Value <> "B" Then
                                loccdVerba = CShort(snpWk("cdverbaOrigem").Value)
                                If loccdVerba <> 0 Then
                                    If loccdVerba = 1138 Or loccdVerba = 1139 Or loccdVerba = 1111 Or loccdVerba = 1113 Or loccdVerba = 1116 Then
                                        GoTo NextRegistroTransferencia ' Essas verbas 1138 e 1139 nao podem ser somadas por ser proporcional de Ferias.
                                    End If
                                End If
                                ' vir o vetor de Categoria (cliDirf)
                                locTpCategoria.Value = "F"
                                locTpCategoria.Value = locArrayCategoria(CInt(snpWk("cdVerba").Value)).Value

                                If locTpCategoria.Value = "P" Then
                                    ' CRÉDITO NESSE ANO, CRÉDITO NOS ANOS PASSADOS
                                    ' DÉBITO OU CRÉDITO NESSE ANO, DÉBITO OU CRÉDITO NOS ANOS PASSADOS
                                    If snpWk("inRetificacao").Value = "D" Then
                                        ' CRÉDITO NO PASSADO
                                        If locOperacao.Value = "-" Then
                                            ' Débito no pagamento
                                            locOperacao.Value = "+"
                                        Else
                                            ' Crédito no pagamento
                                            locOperacao.Value = "-"
                                        End If
                                    End If
                                ElseIf locTpCategoria.Value = "D" Then
                                    ' CRÉDITO NO PASSADO OU DÉBITO NESSE ANO, CRÉDITO NO PASSADO OU DÉBITO NESSE ANO
                                    If snpWk("inRetificacao").Value = "C" Then
                                        ' CRÉDITO NO ANO OU ANOS PASSADOS
                                        If locOperacao.Value = "+" Then
                                            ' Débito no pagamento
                                            locOperacao.Value = "-"
                                        Else
                                            ' Crédito no pagamento
                                            locOperacao.Value = "+"
                                        End If
                                    End If
                                ElseIf locTpCategoria.Value = "V" Then
                                    ' categoria VERBA
                                    If snpWk("inRetificacao").Value = "D" Then
                                        ' CRÉDITO NO PASSADO
                                        If locOperacao.Value = "-" Then
                                            ' Débito no pagamento
                                            locOperacao.Value = "+"
                                        Else
                                            ' Crédito no pagamento
                                            locOperacao.Value = "-"
                                        End If
                                    End If
                                End If
                            End If

                            ' Unlike the main walk, the dismissal month must equal the row's month
                            ' rather than merely fall on or before it.
                            locdtRescisao = ""
                            If Not IsNull(snpFunc("dtRescisao").Value) Then
                                If DateAndTime.Year(CDate(snpFunc("dtRescisao").Value)) = locAnoBase Then
                                    If snpTopico("cdTopico").Value = 5 Then
                                        If DateAndTime.Month(CDate(snpFunc("dtRescisao").Value)) = DateAndTime.Month(CDate(snpWk("DtCompetencia").Value)) Then
                                            locdtRescisao = snpFunc("dtRescisao").Value
                                        End If
                                    Else
                                        If DateAndTime.Month(CDate(snpFunc("dtRescisao").Value)) = DateAndTime.Month(CDate(snpWk("DtPagamento").Value)) Then
                                            locdtRescisao = snpFunc("dtRescisao").Value
                                        End If
                                    End If
                                Else
                                    locdtRescisao = snpFunc("dtRescisao").Value
                                End If
                            End If

                            ' Same counting rules as the main walk, without the tpCalculo 2 and 8
                            ' cases or the month-13 route for RIP65, RIO and RIMOG.
                            If locdtRescisao = "" Then
                                If snpWk("nrMes").Value = 13 Then
                                    If IsNull(locOperacao.Value) Then
                                        locValor = locValor + snpWk("vlMensal").Value
                                    ElseIf locOperacao.Value = "-" Then
                                        locValor = locValor - snpWk("vlMensal").Value
                                    Else
                                        locValor = locValor + snpWk("vlMensal").Value
                                    End If
                                ElseIf snpWk("tpCalculo").Value = 9 Or snpWk("tpCalculo").Value = 10 Then
                                    If snpWk("nrMes").Value = 0 Then
                                        If IsNull(locOperacao.Value) Then
                                            locValor = locValor + snpWk("vlMensal").Value
                                        ElseIf locOperacao.Value = "-" Then
                                            locValor = locValor - snpWk("vlMensal").Value
                                        Else
                                            locValor = locValor + snpWk("vlMensal").Value
                                        End If
                                    ElseIf snpWk("nrMes").Value = locMes Then
                                        If IsNull(locOperacao.Value) Then
                                            locValor = locValor + snpWk("vlMensal").Value
                                        ElseIf locOperacao.Value = "-" Then
                                            locValor = locValor - snpWk("vlMensal").Value
                                        Else
                                            locValor = locValor + snpWk("vlMensal").Value
                                        End If
                                    End If
                                End If
                            Else
                                If snpWk("nrMes").Value = 13 Then
                                    If IsNull(locOperacao.Value) Then
                                        locValor = locValor + snpWk("vlMensal").Value
                                    ElseIf locOperacao.Value = "-" Then
                                        locValor = locValor - snpWk("vlMensal").Value
                                    Else
                                        locValor = locValor + snpWk("vlMensal").Value
                                    End If
                                ElseIf snpWk("nrMes").Value = 0 Then
                                    If IsNull(locOperacao.Value) Then
                                        locValor = locValor + snpWk("vlMensal").Value
                                    ElseIf locOperacao.Value = "-" Then
                                        locValor = locValor - snpWk("vlMensal").Value
                                    Else
                                        locValor = locValor + snpWk("vlMensal").Value
                                    End If
                                ElseIf snpWk("nrMes").Value = locMes Then
                                    If IsNull(locOperacao.Value) Then
                                        locValor = locValor + snpWk("vlMensal").Value
                                    ElseIf locOperacao.Value = "-" Then
                                        locValor = locValor - snpWk("vlMensal").Value
                                    Else
                                        locValor = locValor + snpWk("vlMensal").Value
                                    End If
                                End If
                            End If
                        End If
                    End If

NextRegistroTransferencia:
                    snpWk.MoveNext()
                Loop

                ' The last group is added on top of what the main pass stored for that month;
                ' negative 5.3 totals become zero, while 5.1 keeps its sign. Example: if the main
                ' pass left 300 in month 1 and this pass ends with 40 paid in January, month 1
                ' becomes 340.
                If locDtPagtoAnt <> "" Then
                    locMes = DateAndTime.Month(CDate(locDtPagtoAnt))
                    If Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 31 AndAlso Val(snpTopico("cdTopico").Value & snpTopico("cdSubTopico").Value) <> 51 Then
                        If locValor < 0 Then locValor = 0
                    End If
                    LocVLMes(locMes) = LocVLMes(locMes) + locValor
                End If
                snpWk.Close()
            End If

            ' soma a verba de adto na 13 parcela
            If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 5 Then
                ' For 3.5, each month 1 to 12 receives its locValor1114IRAdto entry.
                For x = 1 To 12
                    LocVLMes(x) = LocVLMes(x) + locValor1114IRAdto(x)
                Next x
            End If

            ' Handles months 8 to 12 that have a positive LocIndicador901 and a positive total.
            ' From 100 upwards, the indicator moves out of the month into LocVLMesTopico47 for the
            ' same month; below 100, the whole total moves there, replacing what it held. Example:
            ' indicator 30 and total 250 leave 220 and add 30; indicator 30 and total 80 leave 0
            ' and store 80.
            If snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 1 Then
                ' IRPF Com Adiantamento
                For x = 8 To 12
                    If LocIndicador901(x) > 0 Then
                        If LocVLMes(x) > 0 Then
                            If LocVLMes(x) >= 100 Then
                                LocVLMesTopico47(x) = LocVLMesTopico47(x) + LocIndicador901(x)
                                LocVLMes(x) = LocVLMes(x) - LocIndicador901(x)
                            Else
                                LocVLMesTopico47(x) = LocVLMes(x)
                                LocVLMes(x) = 0
                            End If
                        End If
                    End If
                Next x
            ElseIf snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 Then
                ' truque para identificar IRRF na 13a parcela c/ desconto de adto de 13a parcela...
                ' ... não tem como obter um bom histórico do FF uma vez que toda a 13a parcela paga...
                ' ... em dezembro dispara todos os cálculos, a menos que se consiga resultados do IRRF...
                ' ... calculados nas 11 parcelas anteriores
                For x = 8 To 12
                    ' Works as for 3.1, except that from 100 upwards every month's indicator is
                    ' collected in one shared LocVLMesTopico47 entry rather than each month's own.
                    If LocIndicador901(x) > 0 Then
                        If LocVLMes(x) > 0 Then
                            If LocVLMes(x) >= 100 Then
                                LocVLMesTopico47(13) = LocVLMesTopico47(13) + LocIndicador901(x)
                                LocVLMes(x) = LocVLMes(x) - LocIndicador901(x)
                            Else
                                LocVLMesTopico47(x) = LocVLMes(x)
                                LocVLMes(x) = 0
                            End If

                        End If
                    End If
                Next x
            ElseIf snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 3 Then
                ' IRPF Sem Adiantamento
                For x = 8 To 12
                    ' 5.3 only lowers the month by the indicator, or zeroes it below 100, without
                    ' recording anything in LocVLMesTopico47.
                    If LocIndicador901(x) > 0 Then
                        If LocVLMes(x) > 0 Then
                            If LocVLMes(x) >= 100 Then
                                LocVLMes(x) = LocVLMes(x) - LocIndicador901(x)
                            Else
                                LocVLMes(x) = 0
                            End If
                        End If
                    End If
                Next x
            End If
            ' For 3.5 and 4.5, a positive month is cleared when LocVLMesTopico31 holds nothing for
            ' it. LocVLMesTopico31 is not cleared in this method, so it holds whatever topic 3.1
            ' stored last.
            If (snpTopico("cdTopico").Value = 3 And snpTopico("cdSubTopico").Value = 5) Or (snpTopico("cdTopico").Value = 4 And snpTopico("cdSubTopico").Value = 5) Then
                For x = 1 To 12
                    If LocVLMes(x) > 0 AndAlso LocVLMesTopico31(x) = 0 Then
                        LocVLMes(x) = 0
                    End If
                Next x
            End If
            ' Melhoria para o Rol da DIRF com as Verbas de Folha de Pessoal
            If snpTopico("cdTopico").Value = 5 And locALES Then
                ' For ALES topic 5, months 1 to 12 other than LocIsencaoAte are cleared in all
                ' four arrays. With LocIsencaoAte still 0, all twelve are cleared, and month 13 is
                ' never touched.
                For x = 1 To 12
                    ' Primeiro mês com rendimento
                    If x <> LocIsencaoAte Then
                        LocVLMes(x) = 0
                    End If
                    If x <> LocIsencaoAte Then
                        locVl1299(x) = 0
                    End If
                    If x <> LocIsencaoAte Then
                        locVl1158(x) = 0
                    End If
                    If x <> LocIsencaoAte Then
                        locVl1197(x) = 0
                    End If
                Next x
            End If
            ' Somente para o Estado não ter Rendimento Zerado
            If LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 And snpTopico("cdTopico").Value = 5 And snpTopico("cdSubTopico").Value = 1 Then
                ' An all-zero 5.1 is still written, with record type and beneficiary whatever the
                ' base year. Any other all-zero topic writes nothing. Otherwise the set is
                ' written, without record type or beneficiary below 2010. The beneficiary passed
                ' is the one in effect when the walk ended, 0 for topics that never set one.
                GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, snpTopico("cdTipoRegistro").Value, cdBeneficiarioAnt)
            ElseIf LocVLMes(1) = 0 And LocVLMes(2) = 0 And LocVLMes(3) = 0 And LocVLMes(4) = 0 And LocVLMes(5) = 0 And LocVLMes(6) = 0 And LocVLMes(7) = 0 And LocVLMes(8) = 0 And LocVLMes(9) = 0 And LocVLMes(10) = 0 And LocVLMes(11) = 0 And LocVLMes(12) = 0 And LocVLMes(13) = 0 Then
            Else
                If locAnoBase < 2010 Then
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, "", 0)
                Else
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 0, snpTopico("cdTipoRegistro").Value, cdBeneficiarioAnt)
                End If
            End If

            ' Each separately kept verba is written under its code with beneficiary 0, and only
            ' when some month is non-zero.
            If locVl1299(1) = 0 And locVl1299(2) = 0 And locVl1299(3) = 0 And locVl1299(4) = 0 And locVl1299(5) = 0 And locVl1299(6) = 0 And locVl1299(7) = 0 And locVl1299(8) = 0 And locVl1299(9) = 0 And locVl1299(10) = 0 And locVl1299(11) = 0 And locVl1299(12) = 0 And locVl1299(13) = 0 Then
            Else
                ''=====================  VERBA - 1299
                If locAnoBase < 2010 Then
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 1299, "", 0)
                Else
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 1299, snpTopico("cdTipoRegistro").Value, 0)
                End If
            End If

            If locVl1158(1) = 0 And locVl1158(2) = 0 And locVl1158(3) = 0 And locVl1158(4) = 0 And locVl1158(5) = 0 And locVl1158(6) = 0 And locVl1158(7) = 0 And locVl1158(8) = 0 And locVl1158(9) = 0 And locVl1158(10) = 0 And locVl1158(11) = 0 And locVl1158(12) = 0 And locVl1158(13) = 0 Then
            Else
                ''=====================  VERBA - 1158
                If locAnoBase < 2010 Then
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 1158, "", 0)
                Else
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 1158, snpTopico("cdTipoRegistro").Value, 0)
                End If
            End If

            If locVl1197(1) = 0 And locVl1197(2) = 0 And locVl1197(3) = 0 And locVl1197(4) = 0 And locVl1197(5) = 0 And locVl1197(6) = 0 And locVl1197(7) = 0 And locVl1197(8) = 0 And locVl1197(9) = 0 And locVl1197(10) = 0 And locVl1197(11) = 0 And locVl1197(12) = 0 And locVl1197(13) = 0 Then
            Else
                ''=====================  VERBA - 1197
                If locAnoBase < 2010 Then
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 1197, "", 0)
                Else
                    GravaDirf(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value), 1197, snpTopico("cdTipoRegistro").Value, 0)
                End If
            End If
            ' Moves to the next topic; the outer loop ends when snpTopico runs out.
            snpTopico.MoveNext()
        Loop
        ' snpFicha served every topic's filter and is closed once the last topic is done.
        snpFicha.Close()
    End Sub

End Class
