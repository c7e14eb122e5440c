' Builds per-year rows of service time for one employee contract in the shared LocTabelaTempo
' array and returns a day total taken from other-employment history. When other employments are
' requested, that history is either handed to subAlimentaTempoSeparado or read from the database.
' Database periods are split by calendar year and merged into rows keyed by matricula, contrato
' and year. Afterwards one row is appended for each year from admission to the termination date,
' holding its period bounds, day categories from CTS_BuscaDias and movement-type day counts from
' clsHistoricoTSReversao.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Only the other-employment branch adds to the returned total; the admission-to-termination
    ''' rows are written to LocTabelaTempo but are not counted in it. The result stays 0 when the
    ''' history query cannot be opened.
    ''' </summary>
    Function CTS_CriaTabelaTempo(PMatricula As Object, PContrato As Object, Pdtadmissao As Object, PdtRescisao As Object, PFilial As Object, PEscala As Object, parOutrosEmpregos As Object, parContagemDiasPadraoINSS As Boolean, dadosSelecaoFuncionario As Seleciona, Optional parIdImprimeSeparadoTS As Boolean = False) As Double
        ' 11 -- Feito em épocas distintas para testes, em global em 31/07/2015
        '---------------------------------------------------------------------------------------
        Dim lAno As Short, lMes As Short, lDia As Short, lDiasEfetivosAno As Short
        Dim lDiaAtual As Short, lMesReferencia As Short
        Dim lMesAte As Short, lDiaAnterior As Short
        Dim nm As Short, lDiaDe As Short
        Dim iCont As Short, lProximoIndice As Short, lIndice As Short, lIndiceMatricula As Integer
        Dim lDiasAbonadosAno As Short, lDiasEfetivosMes As Short, lDiasAbonadosMes As Short
        Dim lDiasEfetivosFeriasAno As Short
        Dim lDiasEfetivosFeriasMes As Short
        Dim lDiasEfetivosProAno As Short, lDiasEfetivosProMes As Short
        Dim lDiasAfastadosAno As Short, lDiasAfastadosMes As Short
        Dim lDiasAbExpAno As Short, lDiasAbExpMes As Short
        Dim llDtAdmissao As Short, lDiasNaoEfetivAno As Short, lDiasNaoEfetivMes As Short
        Dim TotalDiasTS As Double, lDiaTermino As Short
        Dim Campo As Object, lDatRescisao As String
        Dim sqlHistoricoTS As String, rsHistoricoTS As DAORecordset
        Dim locTempPremio As Double
        Dim lNumDiasMes As Short
        Dim lPosicaoMovtoTempo As Short, lPosicaoImprimir As Short
        Dim fgDiasFreq As Short, fgDiasFaltas As Short, fgDiasOutros As Short
        Dim puPosObjTS As Double ' 02/06/2011
        Dim llDiasDisponiveis As Short ' 08/07/2011
        Dim llContLoop As Short ' 26/07/2011
        Dim cx As Short

        Dim llTempoAverbado As Short ' 08/02/2013 Exigência 073/2012 - Decreto 7826/12

        Dim lobjHistoricoTS As clsHistoricoTSReversao ' 08/05/2013
        Dim llDataDe As DateTime
        Dim llDataAte As DateTime
        Dim llIndTransfOrgao As Double
        Dim llIndLicPremios As Double

        Try
            ' 08/05/2013
            Dim llCont As Short
            Dim llPosicaoInicial As Short ' Entre as datas
            Dim llPosicaoFinal As Short
            '---------------------------------------------------------------------------------------'
            ' Tela objeto de TS mostrado no formulário de contagem de tempo de serviço de Rescisão
            ' 12/07/2006
            '---------------------------------------------------------------------------------------
            ' Rotina que cria tabela tempo na rescisão e monta a tabela com
            ' Todos os dias para a contagem de tempo de serviço. Tabela de objeto de T.S.
            ' 02/11/2001
            '--------------------
            lobjHistoricoTS = New clsHistoricoTSReversao ' 08/05/2013

            '---------------------------------
            puPosObjTS = 0
            lDatRescisao = ""
            TotalDiasTS = 0 ' Feito Total como Double - 19/10/2005
            CTS_CriaTabelaTempo = 0
            ' lPosicaoMovtoTempo starts at -1 so that the first row written by a loop flips it to
            ' 0 and records that row's index in lPosicaoImprimir; later rows leave the index
            ' unchanged.
            lPosicaoMovtoTempo = -1
            '------------------------------------------------
            ' 08/05/2013
            If parOutrosEmpregos Then
                ' With separate printing, the person's history goes to subAlimentaTempoSeparado
                ' using cdPessoa read from snpFuncionarioHabilita, and no query is run here.
                If parIdImprimeSeparadoTS Then
                    subAlimentaTempoSeparado(snpFuncionarioHabilita("cdPessoa").Value)
                Else
                    ' Joins each service-time history entry to its contract link on person, start
                    ' date and sequence, limited to this matricula and contract. Ordering by start
                    ' date means the earliest period is met first, and that period sets
                    ' lDatRescisao below.
                    glbSQL = "Select HistoricoTempoServicoContr.cdMatricula, HistoricoTempoServicoContr.sqContrato, "
                    glbSQL = glbSQL & " HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.nrDias "
                    glbSQL = glbSQL & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
                    glbSQL = glbSQL & " where (HistoricoTempoServicoContr.cdMatricula =" & CLng(PMatricula)
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & CLng(PContrato) & ")"

                    glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                    glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                    glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
                    glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                    ' If the snapshot cannot be created, control jumps to FimRotina, skipping the
                    ' per-year rows and returning 0.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsHistoricoTS) Then GoTo FimRotina
                    While Not rsHistoricoTS.EOF
                        ' An entry starting on 01/01/1900 carries only a day count. It becomes its
                        ' own row with an empty year, nrDias as the day total and zero
                        ' non-effective and excused days. It is not added to TotalDiasTS and is
                        ' never merged with other rows.
                        If rsHistoricoTS("dtDe").Value = "01/01/1900" Then
                            ReDim Preserve LocTabelaTempo(UBound6(LocTabelaTempo, 1) + 1)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo1 = Str6(PMatricula)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo2 = Str6(PContrato)
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo3 = ""
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo4 = rsHistoricoTS("nrDias").Value
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo5 = "0"
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo6 = "0"
                            LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo7 = rsHistoricoTS("cdAgenteNocivo").Value
                        Else
                            ' Adds the inclusive span of the period; for 01/01/2000 to 31/12/2000
                            ' DateDiff6 gives 365 and the +1 makes 366.
                            TotalDiasTS = TotalDiasTS + DateDiff6("d", rsHistoricoTS("dtDe").Value, rsHistoricoTS("dtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            ' Splits the period by calendar year: the first year starts at dtDe,
                            ' the last ends at dtAte, and years in between run from 01/01 to
                            ' 31/12. For 10/06/2001 to 20/02/2003 the slices are 10/06-31/12/2001,
                            ' 01/01-31/12/2002 and 01/01-20/02/2003.
                            For lAno = Year(rsHistoricoTS("dtDe").Value) To Year(rsHistoricoTS("dtAte").Value)
                                lMes = If(lAno = Year(rsHistoricoTS("dtDe").Value), Month(rsHistoricoTS("dtDe").Value), 1)
                                lDia = If(lAno = Year(rsHistoricoTS("dtDe").Value), Day(rsHistoricoTS("dtDe").Value), 1)
                                lMesAte = If(lAno = Year(rsHistoricoTS("dtAte").Value), Month(rsHistoricoTS("dtAte").Value), 12)
                                lDiaTermino = If(lAno = Year(rsHistoricoTS("dtAte").Value), Day(rsHistoricoTS("dtAte").Value), "31")
                                ' Stores the slice's start and end dates on the entry at cx; the
                                ' movement-type counts at the end of this loop read that range
                                ' back from the same entry.
                                LocTabelaTempo(cx).campo10 = CDate6(CStr(lDia) & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno))
                                LocTabelaTempo(cx).campo11 = CDate6(CStr(lDiaTermino) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno))
                                ' Inclusive length of this year's slice; for 01/01/2003 to
                                ' 20/02/2003 DateDiff6 gives 50, so 51 days.
                                lDiaAnterior = DateDiff6("d", CStr(lDia) & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), CStr(lDiaTermino) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                ' Day categories are looked up under the matricula and contract
                                ' stored on the history record, not under the function's
                                ' parameters. When the record has none, the three counters keep
                                ' whatever values they last held.
                                If Val(rsHistoricoTS("cdMatricula").Value) > 0 Then
                                    lIndiceMatricula = rsHistoricoTS("cdMatricula").Value
                                    iCont = rsHistoricoTS("Sqcontrato").Value
                                    CTS_BuscaDias(lIndiceMatricula, iCont, CStr(lDia) & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), _
                                                                      CStr(lDiaTermino) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno), 2, _
                                                                      lDiasEfetivosAno, lDiasAbonadosAno, lDiasNaoEfetivAno)
                                End If
                                ' llDiasDisponiveis serves here only as a found flag: 0 until a
                                ' matching row is found, -1 after.
                                llDiasDisponiveis = 0
                                'verifica se existe linha para o mes e ano
                                For lIndice = 1 To UBound6(LocTabelaTempo, 1)
                                    'verifica se encontrou
                                    If LocTabelaTempo(lIndice).campo1 = Str6(PMatricula) And LocTabelaTempo(lIndice).campo2 = Str6(PContrato) And LocTabelaTempo(lIndice).campo3 = Format6(lAno, "0000", 0, 0) Then
                                        ' A row for the same matricula, contract and four-digit
                                        ' year already exists, so this slice's days are added to
                                        ' its totals. The search starts at index 1, so a row at
                                        ' index 0 is never merged into.
                                        LocTabelaTempo(lIndice).campo4 = Str6(Val(LocTabelaTempo(lIndice).campo4) + lDiaAnterior)
                                        LocTabelaTempo(lIndice).campo5 = Str6(Val(LocTabelaTempo(lIndice).campo5) + lDiasNaoEfetivAno)
                                        LocTabelaTempo(lIndice).campo6 = Str6(Val(LocTabelaTempo(lIndice).campo6) + lDiasAbonadosAno)
                                        llDiasDisponiveis = -1
                                        Exit For
                                    End If
                                Next
                                'se não encontrou cria a linha
                                If llDiasDisponiveis = 0 Then
                                    ' No row exists for this year yet, so one is appended with the
                                    ' slice totals. When several periods fall in one year, campo7
                                    ' keeps the agent code of the first one, because merges do not
                                    ' touch it.
                                    ReDim Preserve LocTabelaTempo(UBound6(LocTabelaTempo, 1) + 1)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo1 = Str6(PMatricula)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo2 = Str6(PContrato)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo3 = Format6(lAno, "0000", 0, 0)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo4 = Str6(lDiaAnterior)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo5 = Str6(lDiasNaoEfetivAno)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo6 = Str6(lDiasAbonadosAno)
                                    LocTabelaTempo(UBound6(LocTabelaTempo, 1)).campo7 = rsHistoricoTS("cdAgenteNocivo").Value
                                End If
                                ' On the first slice only, the row index is remembered and
                                ' lDatRescisao is set to the earliest period's start. Both values
                                ' are replaced before the admission loop below.
                                If lPosicaoMovtoTempo <> 0 Then
                                    lPosicaoMovtoTempo = 0
                                    lPosicaoImprimir = UBound6(LocTabelaTempo, 1)
                                    lDatRescisao = rsHistoricoTS("dtDe").Value
                                End If

                                ' 08/07/2011
                                LocTabelaTempo(cx).campo12 = lobjHistoricoTS.NrDiasTipoMovimento(PMatricula, PContrato, LocTabelaTempo(cx).campo10, LocTabelaTempo(cx).campo11, Enums.TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao) ' 05/04/2012
                                LocTabelaTempo(cx).campo13 = lobjHistoricoTS.NrDiasTipoMovimento(PMatricula, PContrato, LocTabelaTempo(cx).campo10, LocTabelaTempo(cx).campo11, Enums.TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao) ' 06/04/2012
                                LocTabelaTempo(cx).campo14 = lobjHistoricoTS.NrDiasTipoMovimento(PMatricula, PContrato, LocTabelaTempo(cx).campo10, LocTabelaTempo(cx).campo11, Enums.TipoMovtoHistoricoTS.ReversaodeLicencaPremio) ' 09/07/2011
                            Next
                        End If
                        ' Moves to the next history entry; the snapshot is closed once all entries
                        ' are read.
                        rsHistoricoTS.MoveNext()
                    End While
                    rsHistoricoTS.Close()
                End If
            End If
            '------------------------------------------------
            ' 08/05/2013
            ' Prepara para mais de um registro.
            lPosicaoMovtoTempo = -1 ' 08/07/2011
            ' Resets the markers so that the first row appended by the admission loop becomes the
            ' one corrected for the admission day.
            lPosicaoImprimir = 0 ' Marcar que não existe
            '--------------
            If IsDate6(PdtRescisao) Then
                ' The termination date comes from PdtRescisao when that is a valid date; otherwise
                ' it comes from the selection's dtDe, formatted as dd/mm/yyyy text.
                lDatRescisao = PdtRescisao
            Else
                'Rotina criada para pegar a data de resciao utilizado nas projecoes de ferias
                lDatRescisao = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            End If
            ' One row is appended per calendar year from admission to termination; if the
            ' termination year precedes the admission year, no row is appended.
            For lAno = Year(CDate(Pdtadmissao)) To Year(CDate(lDatRescisao))
                cx = UBound6(LocTabelaTempo, 1) + 1
                ReDim Preserve LocTabelaTempo(cx)
                LocTabelaTempo(cx).campo1 = Str6(PMatricula)
                LocTabelaTempo(cx).campo2 = Str6(PContrato)
                LocTabelaTempo(cx).campo3 = Format6(lAno, "0000", 0, 0)

                ' The first year starts in the admission month and the termination year ends in
                ' the termination month; every other year covers January to December.
                lMes = If(lAno = Year(CDate(Pdtadmissao)), Month(CDate(Pdtadmissao)), 1)
                lMesAte = If(lAno = Year(CDate(lDatRescisao)), Month(CDate(lDatRescisao)), 12)
                lDia = If(lAno = Year(CDate(Pdtadmissao)), Day(CDate(Pdtadmissao)), 1)
                lDiaTermino = If(lAno = Year(CDate(lDatRescisao)), Day(CDate(Pdtadmissao)), "31")

                ' Each row starts on the 1st of its start month, even in the admission year; the
                ' days before admission are removed after the loop.
                LocTabelaTempo(cx).campo10 = CDate6("01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno))
                ' In every branch the end date is the termination date in its own year and the
                ' last day of lMesAte in other years. The branches differ only in whether
                ' PdtRescisao or lDatRescisao is read, and these are the same date when
                ' PdtRescisao is valid.
                If IsDate6(PdtRescisao) Then
                    If Year(PdtRescisao) = lAno Then
                        LocTabelaTempo(cx).campo11 = CDate6(PdtRescisao)
                        ' Inclusive day count from the 1st of the start month; for 01/01/2012 to
                        ' 10/02/2012 DateDiff6 gives 40, so the row gets 41 days.
                        lDiaAnterior = DateDiff6("d", "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), Format6(PdtRescisao, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        '----------------------------------------------------------
                        ' 10/01/2006
                        If lAno = Year(CDate(lDatRescisao)) Then
                            LocTabelaTempo(cx).campo11 = CDate6(lDatRescisao)
                            lDiaAnterior = DateDiff6("d", "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), lDatRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        Else
                            LocTabelaTempo(cx).campo11 = CDate6(UltimoDiaMes(lMesAte, lAno) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno))
                            lDiaAnterior = DateDiff6("d", "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), UltimoDiaMes(lMesAte, lAno) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If
                        '----------------------------------------------------------------------------------------------------
                    End If
                Else
                    ' 18/11/2005
                    If lAno = Year(CDate(lDatRescisao)) Then
                        LocTabelaTempo(cx).campo11 = CDate6(lDatRescisao)
                        lDiaAnterior = DateDiff6("d", "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), lDatRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        LocTabelaTempo(cx).campo11 = CDate6(UltimoDiaMes(lMesAte, lAno) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno))
                        lDiaAnterior = DateDiff6("d", "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), UltimoDiaMes(lMesAte, lAno) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End If
                End If
                ' Effective, excused and non-effective days are fetched for the same range as the
                ' row, ending on the termination date in the last year.
                If lAno = Year(CDate(lDatRescisao)) Then
                    CTS_BuscaDias(PMatricula, PContrato, "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), lDatRescisao, 2, lDiasEfetivosAno, lDiasAbonadosAno, lDiasNaoEfetivAno)
                Else
                    CTS_BuscaDias(PMatricula, PContrato, "01" & "/" & Format6(lMes, "00", 0, 0) & "/" & CStr(lAno), UltimoDiaMes(lMesAte, lAno) & "/" & Format6(lMesAte, "00", 0, 0) & "/" & CStr(lAno), 2, lDiasEfetivosAno, lDiasAbonadosAno, lDiasNaoEfetivAno)
                End If

                ' Row totals are stored as text, matching the rows built from the history branch.
                LocTabelaTempo(cx).campo4 = Str6(lDiaAnterior)
                LocTabelaTempo(cx).campo5 = Str6(lDiasNaoEfetivAno)
                LocTabelaTempo(cx).campo6 = Str6(lDiasAbonadosAno)

                ' Day counts for the AdicionaldeTransfdeEmpresaOrgao,
                ' ReducaoPorTransfParaEmpresaOrgao and ReversaodeLicencaPremio movement types
                ' within the row's campo10 to campo11 range.
                LocTabelaTempo(cx).campo12 = lobjHistoricoTS.NrDiasTipoMovimento(PMatricula, PContrato, LocTabelaTempo(cx).campo10, LocTabelaTempo(cx).campo11, Enums.TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao) ' 05/04/2012
                LocTabelaTempo(cx).campo13 = lobjHistoricoTS.NrDiasTipoMovimento(PMatricula, PContrato, LocTabelaTempo(cx).campo10, LocTabelaTempo(cx).campo11, Enums.TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao) ' 06/04/2012
                LocTabelaTempo(cx).campo14 = lobjHistoricoTS.NrDiasTipoMovimento(PMatricula, PContrato, LocTabelaTempo(cx).campo10, LocTabelaTempo(cx).campo11, Enums.TipoMovtoHistoricoTS.ReversaodeLicencaPremio) ' 09/07/2011

                ' Only the first row of this loop, the admission year, is recorded in
                ' lPosicaoImprimir.
                If lPosicaoMovtoTempo <> 0 Then
                    lPosicaoMovtoTempo = 0
                    lPosicaoImprimir = UBound6(LocTabelaTempo, 1)
                End If
            Next
            ' 19/05/2008
            If lPosicaoImprimir > 0 Then
                ' Removes the days between the 1st of the admission month and the admission date,
                ' so the admission-year total counts from admission day. For an admission on
                ' 15/03/2010 the row starts 01/03/2010; DateDiff6 returns 14, and the row loses
                ' those 14 days. The guard above skips this when that row sits at index 0.
                LocTabelaTempo(lPosicaoImprimir).campo4 = CStr(Val(LocTabelaTempo(lPosicaoImprimir).campo4) - DateDiff6("d", "01/" & Month(CDate(Pdtadmissao)) & "/" & Year(CDate(Pdtadmissao)), Pdtadmissao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            End If

            ' For separate printing, one more entry spanning admission to termination is appended
            ' to glfMtzHistoricoTempo and marked as not printed separately.
            If parIdImprimeSeparadoTS Then
                llPosicaoInicial = UBound6(glfMtzHistoricoTempo, 1) + 1
                ReDim Preserve glfMtzHistoricoTempo(llPosicaoInicial)
                glfMtzHistoricoTempo(llPosicaoInicial).dtInicial = CDate(Pdtadmissao)
                glfMtzHistoricoTempo(llPosicaoInicial).dtFinal = CDate(lDatRescisao)
                glfMtzHistoricoTempo(llPosicaoInicial).InImprimeSeparado = False
            End If

            ' Only the other-employment periods summed in the history branch are returned.
            CTS_CriaTabelaTempo = TotalDiasTS
' Reached both normally and through the failed-query jump; the history object is released in both
' cases.
FimRotina:
            lobjHistoricoTS = Nothing
        Catch ex As Exception
            ' Errors are shown as a translated message with MsgBox style 16 (critical icon). When
            ' the error comes before the end, the function returns the 0 set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
End Module
