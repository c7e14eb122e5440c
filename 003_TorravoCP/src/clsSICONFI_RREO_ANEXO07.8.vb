' Gathers the restos a pagar balances (commitments from earlier years) for the automatic version
' of this annex and hands them to ImprimeRPAutomaticoXLS. ImprimeRestosAPagarAutomatico first
' clears the class-level glf arrays. It then runs one aggregated query that returns one row per
' commitment and walks the ordered rows, opening a new array slot each time the grouping key
' changes and adding the row's amounts into that slot. When glbTipoInstituicao is 1 and
' glbUFPrefeitura is not RS, a recordset of units flagged as RPPS adds a zero-valued row to the
' query, and during the loop totals from RelLRFRestosPagar are added to that unit's slot. The
' arrays and glfContador must be filled before the printing routine is called.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO07

    ''' <summary>
    ''' Ends early without printing if any recordset cannot be created. Otherwise it always finishes
    ''' in ImprimeRPAutomaticoXLS: right after the first-row check when glbTipoInstituicao is 2, or
    ''' after the accumulation loop, including when the query returned nothing.
    ''' </summary>
    Private Sub ImprimeRestosAPagarAutomatico()

        ' Opened only under the glbTipoInstituicao 1 / non-RS test, and every later use sits
        ' behind the same test, so in other cases it is never read.
        Dim snpEmp As DAORecordset
        ' Together with strDsOrgao, holds the organ code and description of the slot being filled;
        ' a row that differs in either one opens the next slot.
        Dim intCdOrgao As Short
        Dim strDsOrgao As String = ""

        Dim clsUnidadeLegis As New UnidadeGestoraServico(False)

        'Zera Totais de Autarquias
        ReDim glfCdUGExecutivo(100)
        ' ReDim without Preserve discards previous contents. Executive arrays get indices 0 to
        ' 100, one per organ or unit found, with index 0 never used. Legislative arrays get
        ' indices 0 and 1, and the totals get 0 to 9.
        ReDim glfCdOrgaoExecutivo(100)
        ReDim glfDsOrgaoExecutivo(100)
        ReDim glfVlExercAntExecutivo(100)
        ReDim glfVlExercRefExecutivo(100)
        ReDim glfVlProcPagExecutivo(100)
        ReDim glfVlProcPagExecutivoNProc(100)
        ReDim glfVlInscrExecutivo(100)
        ReDim glfVlCancelExecutivo(100)
        ReDim glfVlCancelProcExecutivo(100)
        ReDim glfVlInscrAntExecutivo(100)
        ReDim glfVlLiquidadoExecutivo(100)

        ReDim glfVlExercAntLegislativo(1)
        ReDim glfVlExercRefLegislativo(1)
        ReDim glfVlProcPagLegislativo(1)
        ReDim glfVlProcPagLegislativoNProc(1)
        ReDim glfVlInscrLegislativo(1)
        ReDim glfVlCancelLegislativo(1)
        ReDim glfVlCancelProcLegislativo(1)
        ReDim glfVlInscrAntLegislativo(1)
        ReDim glfVlLiquidadoLegislativo(1)

        ReDim glfTotalExecutivo(9)
        ReDim glfTotalLegislativo(9)
        ReDim glfTotalIndireta(9)

        'Zera Contadores
        For glfContador = 1 To 60
            ' The loop runs from 1 to 60, so executive slots 61 to 100 keep their ReDim defaults
            ' (0, or Nothing for descriptions). The test "< 2" limits the legislative clearing to
            ' index 1.
            If glfContador < 2 Then
                glfVlExercAntLegislativo(glfContador) = 0
                glfVlExercRefLegislativo(glfContador) = 0
                glfVlProcPagLegislativo(glfContador) = 0
                glfVlProcPagLegislativoNProc(glfContador) = 0
                glfVlInscrLegislativo(glfContador) = 0
                glfVlCancelLegislativo(glfContador) = 0
                glfVlCancelProcExecutivo(glfContador) = 0
                glfVlInscrAntLegislativo(glfContador) = 0
                glfVlLiquidadoLegislativo(glfContador) = 0
            End If
            ' Only indices 1 to 9 of the three totals arrays are cleared; this method does not
            ' fill them.
            If glfContador <= 9 Then
                glfTotalExecutivo(glfContador) = 0
                glfTotalLegislativo(glfContador) = 0
                glfTotalIndireta(glfContador) = 0
            End If
            glfCdUGExecutivo(glfContador) = 0
            glfCdOrgaoExecutivo(glfContador) = 0
            ' The description is cleared to a single space rather than an empty string.
            glfDsOrgaoExecutivo(glfContador) = " "
            glfVlExercAntExecutivo(glfContador) = 0
            glfVlExercRefExecutivo(glfContador) = 0
            glfVlProcPagExecutivo(glfContador) = 0
            glfVlProcPagExecutivoNProc(glfContador) = 0
            glfVlInscrExecutivo(glfContador) = 0
            glfVlCancelExecutivo(glfContador) = 0
            glfVlCancelProcExecutivo(glfContador) = 0
            glfVlInscrAntExecutivo(glfContador) = 0
            glfVlLiquidadoExecutivo(glfContador) = 0
        Next

        'Prefeitura
        glfUGPrefeitura = 0
        ' ObterUGPrefeitura can return Nothing, in which case glfUGPrefeitura stays 0.
        Dim UGsLegislativo = clsUnidadeLegis.ObterUGPrefeitura(glbDatabaseMvtoODBC)
        If (Not UGsLegislativo Is Nothing) Then
            glfUGPrefeitura = UGsLegislativo.CdUnidadeGestora
        End If

        ' Loads the units with idRPPS = 'S'. Only the recordset's current row is read later, both
        ' for the placeholder row and for matching the unit during the loop.
        If glbTipoInstituicao = 1 And glbUFPrefeitura <> "RS" Then
            glbSQL = "Select * " & _
                     "From UnidadeGestora " & _
                     "Where idRPPS = 'S'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpEmp) Then Exit Sub
        End If

        'Valores Empenho
        glbSQL = "SELECT idTipoInstituicao, 1 AS idFormaContabilizacao, cdOrgaoRestos, dsOrgaoUnidade,"
        ' Each result row is one main commitment, keyed by unit, issue year and number, with its
        ' organ and institution data.
        glbSQL = glbSQL & " ValoresEmpenho.cdUnidadeGestora, ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, ValoresEmpenho.nrSequenciaSubempenho, "
        ' The reference year is the year before glbDtMovimento. With a movement date in 2024, a
        ' commitment issued in 2021 puts its initial processed value in InscrProcExercAnt, and one
        ' issued in 2023 puts it in InscrProcExercRef. Non-processed values split the same way
        ' into InscrNaoProcAnt and InscrNaoProc.
        glbSQL = glbSQL & "Sum(iif(ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento) - 1 & ", vlInicialProcessado,0)) as InscrProcExercAnt, "
        glbSQL = glbSQL & "Sum(iif(ValoresEmpenho.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento) - 1 & ", vlInicialProcessado,0)) as InscrProcExercRef, "
        glbSQL = glbSQL & "Sum(iif(ValoresEmpenho.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento) - 1 & ", vlInicialNaoProcessado,0)) as InscrNaoProc, "
        glbSQL = glbSQL & "Sum(iif(ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento) - 1 & ", vlInicialNaoProcessado,0)) as InscrNaoProcAnt, "
        ' The COALESCE calls turn commitments with no match in the LEFT JOIN below into zeros
        ' instead of nulls.
        glbSQL = glbSQL & " COALESCE(SUM(vlLiquidadoMenosEstorno), 0) AS vlLiquidado, "
        glbSQL = glbSQL & " COALESCE(SUM(vlCanceladoProcessadoMenosEstorno), 0) AS CanceladoProc, "
        glbSQL = glbSQL & " COALESCE(SUM(vlCanceladoNaoProcessadoMenosEstorno), 0) AS CanceladoNaoProc, "
        glbSQL = glbSQL & " COALESCE(SUM(vlEstornoLiquidado), 0) AS EstornoLiqRestos, "
        glbSQL = glbSQL & " COALESCE(SUM(vlPagoProcessadoMenosEstorno), 0) AS PagoProc, "
        glbSQL = glbSQL & " COALESCE(SUM(vlPagoNaoProcessadoMenosEstorno), 0) AS PagoNaoProc, "
        glbSQL = glbSQL & " COALESCE(SUM(vlRetidoProcessadoMenosEstorno), 0) AS RetidoProc,"
        glbSQL = glbSQL & " COALESCE(SUM(vlRetidoNaoProcessadoMenosEstorno), 0) AS RetidoNaoProc"
        glbSQL = glbSQL & " FROM Empenho, OrgaoUnidadeRestos, UnidadeGestora, ValoresEmpenho "
        ' The Valores table nets each movement family per commitment. Liquidations are types 440,
        ' 443 and 828 minus reversals 441, 444 and 825. Payments, cancellations and retentions are
        ' their 453, 433 or 472 amounts minus the 454, 434 or 473 reversals.
        glbSQL = glbSQL & " LEFT JOIN ( SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento in (440,443,828) THEN vlMovimento ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlLiquidadoMenosEstorno,"
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlEstornoLiquidado,"
        ' A payment counts as processed when its own row has inprocessado -1, or has 0 but is
        ' marked as a restos movement. The matching reversal on the next line tests the same flags
        ' on the parent row Pai instead.
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema NOT IN (455) AND cdHistoricoPadrao NOT IN (576,582) AND (movimento.inprocessado = -1 OR (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema NOT IN (456) AND cdHistoricoPadrao NOT IN (577,583) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END) vlPagoProcessadoMenosEstorno,"
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento = 453        AND NOT ((movimento.inprocessado = -1 OR (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = -1))) THEN vlMovimento ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento = 454        AND NOT (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) AND cdHistoricoSistema <> 512 And cdHistoricoPadrao <> 836 THEN vlMovimento ELSE 0 END) vlPagoNaoProcessadoMenosEstorno,"
        ' The non-processed cancellation is type 433 with historico 576 minus type 434 with
        ' historico 577, taken from vlMovimento.
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento = 433        AND cdHistoricoSistema     IN (576) THEN vlMovimento ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento = 434        AND cdHistoricoSistema     IN (577) THEN vlMovimento ELSE 0 END) vlCanceladoNaoProcessadoMenosEstorno,"
        ' The processed cancellation uses payment types 453/454 with historico pairs 536/537 and
        ' 576/577, and it sums vlReservado rather than vlMovimento.
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema     IN (536) AND cdHistoricoPadrao     IN (576) THEN vlReservado ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema     IN (537) AND cdHistoricoPadrao     IN (577) THEN vlReservado ELSE 0 END) vlCanceladoProcessadoMenosEstorno,"
        ' Retentions (historico 455, reversed by 456) are split by the parent's processed flags,
        ' and their reversals by Avo's flags. Coalesce treats a missing Avo row as not processed,
        ' so such reversals fall into the non-processed column.
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoProcessadoMenosEstorno,"
        glbSQL = glbSQL & "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND NOT (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1))  THEN vlMovimento ELSE 0 END)"
        glbSQL = glbSQL & "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND NOT (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoNaoProcessadoMenosEstorno"
        glbSQL = glbSQL & " FROM Movimento,"
        ' Pai merges Movimento rows (other than types 464 and 465) with MovimentoRestos rows,
        ' which get inMovimentoRestos 0. This lets a movement's parent be found in either table.
        glbSQL = glbSQL & "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
        glbSQL = glbSQL & "        UNION"
        glbSQL = glbSQL & "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos "
        glbSQL = glbSQL & "      ) Pai"
        glbSQL = glbSQL & "      LEFT JOIN"
        glbSQL = glbSQL & "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
        glbSQL = glbSQL & "        UNION"
        glbSQL = glbSQL & "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
        ' Avo is joined to Pai on the same four key columns, nrSequencia included.
        glbSQL = glbSQL & "      ) Avo ON Avo.cdUnidadeGestora = Pai.cdUnidadeGestora AND Avo.nrSequencia = Pai.nrSequencia AND Avo.dtAnoEmissao = Pai.dtAnoEmissao AND Avo.nrEmpenho = Pai.nrEmpenho"

        ' Only movements of commitments issued before glbExercicio, with idEmpenho 1 and a month
        ' up to glfDtMesFinal, are counted. The month is compared without its year, and historicos
        ' 512 and 513 are left out.
        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao < " & glbExercicio
        glbSQL = glbSQL & "   AND MONTH(Movimento.dtMovimento) <= " & Val(glfDtMesFinal)
        glbSQL = glbSQL & "  AND Movimento.idEmpenho = 1"
        glbSQL = glbSQL & "  AND Movimento.cdTipoMovimento in (433,434,440,441,444,443,825,828,453,454,472,473)"
        glbSQL = glbSQL & "  AND Movimento.cdHistoricoSistema not in (512,513)"
        '629916
        glbSQL = glbSQL & "  AND Pai.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & "  AND Pai.nrSequencia = Movimento.nrSequenciaSistema"
        glbSQL = glbSQL & "  AND Pai.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL = glbSQL & "  AND Pai.nrEmpenho = Movimento.nrEmpenho"
        ' The per-commitment totals are joined back to ValoresEmpenho on unit, issue year and
        ' commitment number.
        glbSQL = glbSQL & " GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho)  Valores"
        glbSQL = glbSQL & "       ON ( ValoresEmpenho.cdunidadegestora = Valores.cdunidadegestora"
        glbSQL = glbSQL & "            AND ValoresEmpenho.dtanoemissao = Valores.dtanoemissao"
        glbSQL = glbSQL & "            AND ValoresEmpenho.nrempenho = Valores.nrempenho)"

        glbSQL = glbSQL & " WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
        ' Only the main commitment row (subempenho 0) issued before the movement year is reported.
        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"

        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)

        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

        ' The organ comes from cdOrgaoRestos, looked up in the organ table of the commitment's
        ' issue year. Unit 0 selects the organ-level row.
        glbSQL = glbSQL & " AND Empenho.cdOrgaoRestos = OrgaoUnidadeRestos.cdOrgao"
        glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = OrgaoUnidadeRestos.dtExercicio"
        glbSQL = glbSQL & " AND OrgaoUnidadeRestos.cdUnidade = 0"

        ' A glfCdUG of 9999 keeps all units; any other value restricts the query to that unit.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        ' The category is written as digits without padding, and characters 3 and 4 are compared
        ' with 91. For example, 339192 yields "91" and is kept only when glfInd is not 0, while
        ' 339039 yields "90" and is kept only when glfInd is 0.
        If glfInd = 0 Then
            glbSQL = glbSQL & " AND SUBSTRING(ltrim(Str(cdCategoriaRestos, 15)), 3, 2) <> 91 "
        Else
            glbSQL = glbSQL & " AND SUBSTRING(ltrim(Str(cdCategoriaRestos, 15)), 3, 2) = 91 "
        End If

        glbSQL = glbSQL & " GROUP BY cdcategoriarestos, idTipoInstituicao,"
        glbSQL = glbSQL & " cdOrgaoRestos, dsOrgaoUnidade, "
        glbSQL = glbSQL & " ValoresEmpenho.cdUnidadeGestora, ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, ValoresEmpenho.nrSequenciaSubempenho"

        ' For the RPPS unit, adds one zero-valued row per distinct cdEntidade of RelLRFRestosPagar
        ' with idPoder 9. Each row carries that unit's type, forma and code plus the reference
        ' year, so the unit reaches the loop even when it has no commitments.
        If glbTipoInstituicao = 1 And glbUFPrefeitura <> "RS" Then
            If Not snpEmp.EOF Then
                glbSQL = glbSQL & " UNION SELECT distinct " & snpEmp("idTipoInstituicao").Value & " as idTipoInstituicao, "
                glbSQL = glbSQL & " " & snpEmp("idFormaContabilizacao").Value & " as idFormaContabilizacao, "
                glbSQL = glbSQL & " cdEntidade As cdOrgaoRestos, "
                glbSQL = glbSQL & " ' ' As dsOrgaoUnidade,"
                glbSQL = glbSQL & " " & snpEmp("cdUnidadeGestora").Value & " as cdUnidadeGestora, "
                glbSQL = glbSQL & " " & Year(VariaveisGlobais.glbDtMovimento) - 1 & " as dtAnoEmissao, "
                glbSQL = glbSQL & " '000000' as nrEmpenho, "
                glbSQL = glbSQL & "0 as nrSequenciaSubempenho, "
                glbSQL = glbSQL & " 0 as InscrProcExercAnt , 0 as InscrProcExercRef ,"
                glbSQL = glbSQL & " 0 as InscrNaoProc , "
                glbSQL = glbSQL & " 0 AS InscrNaoProcAnt, "
                glbSQL = glbSQL & " 0 As vlLiquidado, 0 As CanceladoProc, 0 AS CanceladoNaoProc,"
                glbSQL = glbSQL & " 0 As EstornoLiqRestos,"
                glbSQL = glbSQL & " 0 AS PagoProc, 0 As PagoNaoProc, 0 As RetidoProc, 0 as RetidoNaoProc"
                glbSQL = glbSQL & " From RelLRFRestosPagar"
                glbSQL = glbSQL & " WHERE idPoder = 9 "
            End If
        End If

        ' The slot logic depends on this ordering. Rows of one organ, or of one unit when the
        ' forma is not 1, are adjacent, so any change of key marks a new group.
        glbSQL = glbSQL & " ORDER BY idFormaContabilizacao, cdOrgaoRestos, dsOrgaoUnidade, ValoresEmpenho.cdUnidadeGestora, ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho"

        ' If the report recordset cannot be created, nothing is printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfRelatorio) Then Exit Sub

        ' glfTemRegistros becomes True only when the query returned rows. Slot numbering starts at
        ' 1.
        glfTemRegistros = False
        glfContador = 1
        If Not snfRelatorio.EOF Then
            glfTemRegistros = True

            ' For this type, accumulation is skipped entirely and printing starts at once with the
            ' cleared arrays.
            If glbTipoInstituicao = 2 Then 'Consignado nas camaras do RS
                ImprimeRPAutomaticoXLS()
                Exit Sub
            End If

            ' Seeds slot 1 from the first row whose idTipoInstituicao is not 2; earlier rows are
            ' skipped for good. The scan stops on that row without moving past it, so the main
            ' loop adds its amounts too. If no such row exists, the recordset is left at EOF and
            ' the main loop does nothing.
            Do Until snfRelatorio.EOF
                If snfRelatorio("idTipoInstituicao").Value <> 2 Then
                    'Determinar Órgão
                    glfCdOrgaoExecutivo(1) = snfRelatorio("cdOrgaoRestos").Value
                    glfDsOrgaoExecutivo(1) = snfRelatorio("dsOrgaoUnidade").Value
                    intCdOrgao = snfRelatorio("cdOrgaoRestos").Value
                    strDsOrgao = snfRelatorio("dsOrgaoUnidade").Value
                    glfEmpenhoUG = snfRelatorio("cdUnidadeGestora").Value
                    glfCdUGExecutivo(1) = snfRelatorio("cdUnidadeGestora").Value
                    Exit Do
                End If

                snfRelatorio.MoveNext()
            Loop
        Else
            ' Writes the no-records message on the current spreadsheet row, merges columns 1 to 11
            ' and moves down one line. Execution still reaches ImprimeRPAutomaticoXLS.
            subXLSImprimeCelula("Não existem registros a serem impressos.", glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)
        End If

        ' Created once and asked on each row for the camara organ code of that row's issue year.
        Dim objCamaraRelacaoExec As New clsOrgaoCamaraExercicio

        Do While Not snfRelatorio.EOF

            'Verifica se é Prefeitura para estadio de MT
            glfCdOrgaoCamara = objCamaraRelacaoExec.ObterCodigoOrgaoCamara(snfRelatorio("dtAnoEmissao").Value)

            ' Rows of type Prefeitura, and Estadio rows whose organ is that year's camara organ,
            ' are not added to any slot.
            If Not ((snfRelatorio("idTipoInstituicao").Value = enumTipoInstituicao.Estadio And glfCdOrgaoCamara = snfRelatorio("cdOrgaoRestos").Value) _
             Or snfRelatorio("idTipoInstituicao").Value = enumTipoInstituicao.Prefeitura) Then

                ' With forma 1, a new slot opens whenever the organ code or description changes.
                ' For example, organs 2, 2, 5 fill slots 1, 1, 2. With any other forma, a new slot
                ' opens when the unit changes, and its organ is set to 9999.
                If snfRelatorio("idFormaContabilizacao").Value = 1 Then
                    If intCdOrgao <> snfRelatorio("cdOrgaoRestos").Value Or _
                       strDsOrgao <> snfRelatorio("dsOrgaoUnidade").Value Then
                        glfContador = glfContador + 1
                        glfCdUGExecutivo(glfContador) = snfRelatorio("cdUnidadeGestora").Value
                        glfCdOrgaoExecutivo(glfContador) = snfRelatorio("cdOrgaoRestos").Value
                        glfDsOrgaoExecutivo(glfContador) = snfRelatorio("dsOrgaoUnidade").Value
                        intCdOrgao = snfRelatorio("cdOrgaoRestos").Value
                        strDsOrgao = snfRelatorio("dsOrgaoUnidade").Value
                    End If
                Else
                    If glfEmpenhoUG <> snfRelatorio("cdUnidadeGestora").Value Then
                        glfContador = glfContador + 1
                        glfCdUGExecutivo(glfContador) = snfRelatorio("cdUnidadeGestora").Value
                        glfCdOrgaoExecutivo(glfContador) = 9999
                        glfEmpenhoUG = snfRelatorio("cdUnidadeGestora").Value
                    End If
                End If

                glfVlLiquidadoAnt = 0
                ' Rows issued before the reference year add their processed inscription to
                ' ExercAnt, and the others add it to ExercRef. Placeholder rows carry the
                ' reference year, so they add 0 to ExercRef.
                If snfRelatorio("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) - 1 Then
                    glfVlExercAntExecutivo(glfContador) = glfVlExercAntExecutivo(glfContador) + snfRelatorio("InscrProcExercAnt").Value
                Else
                    glfVlExercRefExecutivo(glfContador) = glfVlExercRefExecutivo(glfContador) + snfRelatorio("InscrProcExercRef").Value
                End If

                ' Liquidated amounts are accumulated only when the movement year is 2012 or later.
                If Year(VariaveisGlobais.glbDtMovimento) >= 2012 Then
                    glfVlLiquidadoExecutivo(glfContador) = glfVlLiquidadoExecutivo(glfContador) + If(IsNull(snfRelatorio("vlLiquidado").Value), 0, snfRelatorio("vlLiquidado").Value)
                End If

                'Rotina que calcula as subtrações.
                glfVlPagoNProcessado = 0
                ' Paid and cancelled amounts are added only when positive, with null read as 0, so
                ' a net negative after reversals leaves the slot unchanged. glfVlPagoNProcessado
                ' gathers this row's non-processed paid and retained amounts.
                If If(IsNull(snfRelatorio("PagoProc").Value), 0, snfRelatorio("PagoProc").Value) > 0 Then
                    glfVlProcPagExecutivo(glfContador) = glfVlProcPagExecutivo(glfContador) + snfRelatorio("PagoProc").Value
                End If
                If If(IsNull(snfRelatorio("PagoNaoProc").Value), 0, snfRelatorio("PagoNaoProc").Value) > 0 Then
                    glfVlProcPagExecutivoNProc(glfContador) = glfVlProcPagExecutivoNProc(glfContador) + snfRelatorio("PagoNaoProc").Value
                    glfVlPagoNProcessado = glfVlPagoNProcessado + snfRelatorio("PagoNaoProc").Value
                End If
                ' Retained amounts go into the paid columns only when the row's matching paid
                ' amount is exactly zero. For example, PagoProc 0 with RetidoProc 150 adds 150,
                ' while PagoProc 80 with RetidoProc 150 adds only the 80.
                If (If(IsNull(snfRelatorio("RetidoProc").Value), 0, snfRelatorio("RetidoProc").Value) > 0) And If(IsNull(snfRelatorio("PagoProc").Value), 0, snfRelatorio("PagoProc").Value) = 0 Then
                    glfVlProcPagExecutivo(glfContador) = glfVlProcPagExecutivo(glfContador) + snfRelatorio("RetidoProc").Value
                End If
                If (If(IsNull(snfRelatorio("RetidoNaoProc").Value), 0, snfRelatorio("RetidoNaoProc").Value) > 0) And If(IsNull(snfRelatorio("PagoNaoProc").Value), 0, snfRelatorio("PagoNaoProc").Value) = 0 Then
                    glfVlProcPagExecutivoNProc(glfContador) = glfVlProcPagExecutivoNProc(glfContador) + snfRelatorio("RetidoNaoProc").Value
                    glfVlPagoNProcessado = glfVlPagoNProcessado + snfRelatorio("RetidoNaoProc").Value
                End If

                ' The non-processed inscription counts only for commitments of the reference year.
                If snfRelatorio("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) - 1 Then
                    glfVlInscrExecutivo(glfContador) = glfVlInscrExecutivo(glfContador) + snfRelatorio("InscrNaoProc").Value
                End If

                ' The earlier years' non-processed inscription is accumulated only when the
                ' movement year is 2008 or later.
                If Year(VariaveisGlobais.glbDtMovimento) >= 2008 And snfRelatorio("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) - 1 Then
                    glfVlInscrAntExecutivo(glfContador) = glfVlInscrAntExecutivo(glfContador) + snfRelatorio("inscrnaoprocant").Value
                End If

                If If(IsNull(snfRelatorio("CanceladoProc").Value), 0, snfRelatorio("CanceladoProc").Value) > 0 Then
                    glfVlCancelProcExecutivo(glfContador) = glfVlCancelProcExecutivo(glfContador) + snfRelatorio("CanceladoProc").Value
                End If
                If If(IsNull(snfRelatorio("CanceladoNaoProc").Value), 0, snfRelatorio("CanceladoNaoProc").Value) > 0 Then
                    glfVlCancelExecutivo(glfContador) = glfVlCancelExecutivo(glfContador) + snfRelatorio("CanceladoNaoProc").Value
                End If

                ' For rows of the RPPS unit, sums from RelLRFRestosPagar with idPoder 9 up to
                ' glfDtMesFinal are added into the current slot. The query runs again for each
                ' such row that reaches this point.
                If glbTipoInstituicao = 1 And glbUFPrefeitura <> "RS" Then
                    If Not snpEmp.EOF Then
                        If snfRelatorio("cdUnidadeGestora").Value = snpEmp("cdUnidadeGestora").Value Then
                            glbSQL = "SELECT sum(vlSaldoAnteriorProc) as InscrProcExercAnt ,"
                            glbSQL = glbSQL & " Sum(vlSaldoAnteriorRefProc) as InscrProcExercRef ,"
                            glbSQL = glbSQL & " Sum(vlCanceladoProc) AS CanceladoProc , Sum(vlPagoProc) AS PagoProc ,"

                            glbSQL = glbSQL & " Sum(vlSaldoAnteriorNaoProc) as InscrNaoProc , "
                            glbSQL = glbSQL & " SUM(vlCanceladoNaoProc) AS CanceladoNaoProc ,"
                            glbSQL = glbSQL & " Sum(vlPagoNaoProc) As PagoNaoProc"
                            glbSQL = glbSQL & " From RelLRFRestosPagar"
                            glbSQL = glbSQL & " WHERE dtMes  <= " & Val(glfDtMesFinal)
                            glbSQL = glbSQL & " AND idPoder = 9"

                            ' Called without a recordset argument, the result is read from
                            ' glbSnapShot below. The aggregate has no GROUP BY, so it returns a
                            ' single row. On failure the method ends without printing.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then Exit Sub

                            Do While Not glbSnapShot.EOF
                                glfVlExercAntExecutivo(glfContador) = glfVlExercAntExecutivo(glfContador) + If(IsNull(glbSnapShot("InscrProcExercAnt").Value), 0, glbSnapShot("InscrProcExercAnt").Value)
                                glfVlExercRefExecutivo(glfContador) = glfVlExercRefExecutivo(glfContador) + If(IsNull(glbSnapShot("InscrProcExercRef").Value), 0, glbSnapShot("InscrProcExercRef").Value)
                                glfVlCancelProcExecutivo(glfContador) = glfVlCancelProcExecutivo(glfContador) + If(IsNull(glbSnapShot("CanceladoProc").Value), 0, glbSnapShot("CanceladoProc").Value)
                                glfVlProcPagExecutivo(glfContador) = glfVlProcPagExecutivo(glfContador) + If(IsNull(glbSnapShot("PagoProc").Value), 0, glbSnapShot("PagoProc").Value)

                                glfVlInscrExecutivo(glfContador) = glfVlInscrExecutivo(glfContador) + If(IsNull(glbSnapShot("InscrNaoProc").Value), 0, glbSnapShot("InscrNaoProc").Value)
                                glfVlCancelExecutivo(glfContador) = glfVlCancelExecutivo(glfContador) + If(IsNull(glbSnapShot("CanceladoNaoProc").Value), 0, glbSnapShot("CanceladoNaoProc").Value)
                                glfVlProcPagExecutivoNProc(glfContador) = glfVlProcPagExecutivoNProc(glfContador) + If(IsNull(glbSnapShot("PagoNaoProc").Value), 0, glbSnapShot("PagoNaoProc").Value)

                                glbSnapShot.MoveNext()
                            Loop
                            ' Closed after each use so the next matching row can reopen it.
                            glbSnapShot.Close()
                        End If
                    End If
                End If
            End If

            snfRelatorio.MoveNext()
        Loop

        ' Uses the same test that opened snpEmp, plus a movement year of 2005 or later.
        If glbTipoInstituicao = 1 And Year(VariaveisGlobais.glbDtMovimento) >= 2005 And glbUFPrefeitura <> "RS" Then
            snpEmp.Close()
        End If

        ' Printing reads the filled arrays, with glfContador holding the number of the last slot
        ' opened.
        ImprimeRPAutomaticoXLS()

    End Sub
End Class
