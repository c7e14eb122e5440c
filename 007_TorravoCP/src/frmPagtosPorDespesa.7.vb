' Prints the subtotal lines of a payments-by-expense report and builds the SQL text that selects
' the payment movements behind it. Each total routine prints one grouping level (expense, expense
' group, department, budget unit, organ) into the shared line buffer locLinha, then resets that
' level's accumulator to zero so the next group starts fresh. All of them read the shared page
' state glbLinhasRestantes and glbSaltouPagina, starting a new page when space runs short and
' reprinting the group headings after a page jump. The query routine assembles glbSQL from the
' form's filter controls and global settings.
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais


Partial Public Class frmPagtosPorDespesa

    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the expense subtotal when locDespesa is set, then re-emits the header, group and
    ''' organ headings if the page changed.
    ''' </summary>
    Private Sub TotalizaDespesa()

        If locDespesa Then
            ' Needs at least 3 free lines, so with exactly 3 left the total stays on the current
            ' page, while TotalizaAgrupamento, which needs 4, would move to a new one.
            If glbLinhasRestantes < 3 Then
                supNovaPagina()
                ImprimeCabecalho()
            End If
            If locvlPago = 5134.55 Then
                glbInd = 0
            End If
            ' Each label is placed into locLinha and the formatted amount follows it in the same
            ' buffer, so the label and the value print together on one line.
            supMontaLinha(locLinha, "Total da Despesa .:", 23, "D", 61)
            ' The mask gives two decimals with thousands grouping, so 1234.5 appears as 1,234.50
            ' under the current locale's separators.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlPago, "####,###,###,##0.00", 0, 0), 19, "D", 86)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            ' Resetting here is what keeps the next expense's total from including this one's
            ' payments.
            locvlPago = 0
        End If
        ' After a page jump the outer headings are rebuilt from the outermost level inward, so the
        ' new page shows the grouping context again.
        If glbSaltouPagina Then
            ImprimeCabecalho()
            ImprimeAgrupamento()
            ImprimeOrgao()
        End If
    End Sub
    ''' <summary>
    ''' Closes an expense group: prints its total and a dashed rule, then resets
    ''' locTotalAgrupamento.
    ''' </summary>
    Private Sub TotalizaAgrupamento()

        If loccdAgrupamentoDesp Then
            If glbLinhasRestantes < 4 Then
                supNovaPagina()
                ImprimeCabecalho()
            End If
            supMontaLinha(locLinha, "Total do Agrupamento .:", 23, "D", 61)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalAgrupamento, "####,###,###,##0.00", 0, 0), 19, "D", 86)
            supImprimeLinha(locLinha, "")
            ' A full-width dashed rule marks the end of a group, unlike the expense and unit
            ' totals, which issue a second plain print instead.
            supImprimeLinha(("------------------------------------------------------------------------------------------------------------------------------------"), "")
            locTotalAgrupamento = 0
        End If
        ' Only the header and the group heading are reprinted, because a new group starts nothing
        ' below it yet.
        If glbSaltouPagina = True Then
            ImprimeCabecalho()
            ImprimeAgrupamento()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when the second listing option is selected and departments are in use, so with
    ''' either off no department total or heading is printed.
    ''' </summary>
    Private Sub TotalizaDepartamento()


        If OptListar(1).Value = True And glbUsaDepartamento = True Then

            If locCdDepartamento Then
                If glbLinhasRestantes < 4 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                End If
                ' The label includes the configurable department title, so it is given width 35 at
                ' column 49; the sum is 84, the same as the 23 + 61 used by the other labels.
                supMontaLinha(locLinha, "Total da " & locdsTitDepartamento & " .:", 35, "D", 49)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalDepartamento, "####,###,###,##0.00", 0, 0), 19, "D", 86)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
                locTotalDepartamento = 0
            End If
            ' A page jump here reprints every level down to the department, because detail lines
            ' follow inside it.
            If glbSaltouPagina = True Then
                ImprimeCabecalho()
                ImprimeAgrupamento()
                ImprimeOrgao()
                ImprimeUnidade()
                ImprimeDepartamento()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The budget unit total is printed only under the second listing option; otherwise the whole
    ''' routine does nothing.
    ''' </summary>
    Private Sub TotalizaUnidade()
        If OptListar(1).Value Then
            If loccdUnidadeOrca Then
                If glbLinhasRestantes < 4 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                End If
                supMontaLinha(locLinha, "Total da Unidade .:", 23, "D", 61)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalUnidadeOrca, "####,###,###,##0.00", 0, 0), 19, "D", 86)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
                locTotalUnidadeOrca = 0
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
                ImprimeAgrupamento()
                ImprimeOrgao()
                ImprimeUnidade()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the organ total, choosing the closing separator by listing mode and movement year.
    ''' </summary>
    Private Sub TotalizaOrgao()
        If locOrgao Then
            If glbLinhasRestantes < 3 Then
                supNovaPagina()
                ImprimeCabecalho()
            End If

            supMontaLinha(locLinha, "Total do Órgão .:", 23, "D", 61)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalOrgao, "####,###,###,##0.00", 0, 0), 19, "D", 86)
            supImprimeLinha(locLinha, "")
            ' The dashed rule is used when group listing is off or the movement date is before
            ' 2008; otherwise a second plain print follows instead.
            If ChkListarPorGrupoDespesa.Value = 0 Or Year(glbDtMovimento) < 2008 Then
                supImprimeLinha(("------------------------------------------------------------------------------------------------------------------------------------"), "")
            Else
                supImprimeLinha(locLinha, "")
            End If
            locTotalOrgao = 0
        End If
        If glbSaltouPagina Then
            ImprimeCabecalho()
            ImprimeAgrupamento()
            ImprimeOrgao()

        End If
    End Sub
    ''' <summary>
    ''' Builds glbSQL as a derived table MOVTO, so that the period filter and the ordering apply to
    ''' an adjusted movement date and not to the stored one.
    ''' </summary>
    Private Sub SubCarregarMovtoDetalharRetencaodaLiquidacao()
        glbSQL = "SELECT * FROM (SELECT QD.cdOrgao, QD.cdUnidade,M.cdRetencao"
        ' Movements with system history 455 and type 445 or 453 take their date from the earliest
        ' positive 445/453 movement of the same managing unit that is reached through the sequence
        ' link; COALESCE keeps the row's own date when no match exists.
        glbSQL += ",CASE WHEN M.cdhistoricosistema IN (455)"
        glbSQL += " AND M.CDTIPOMOVIMENTO IN (445,453)"
        glbSQL += " THEN COALESCE((SELECT TOP 1 mv2.dtmovimento"
        glbSQL += "                FROM movimento mv2"
        glbSQL += "                WHERE mv2.cdtipomovimento IN (445,453)"
        glbSQL += "                AND mv2.cdunidadegestora = M.cdunidadegestora"
        glbSQL += "                AND mv2.vlmovimento > 0"
        glbSQL += "                AND mv2.nrsequenciaSistema = ("
        glbSQL += "                SELECT TOP 1 nrSequenciaSistema"
        glbSQL += "                FROM movimento mv3"
        glbSQL += "                Where mv3.cdUnidadeGestora = M.cdUnidadeGestora"
        glbSQL += "                AND mv3.nrSequencia = M.nrSequenciaSistema)"
        glbSQL += "                ORDER BY mv2.nrsequencia"
        glbSQL += "                ), DTMOVIMENTO)"
        ' History 456 with type 446 or 454 follows the sequence link through one more movement
        ' before it looks up the 445/453 date.
        glbSQL += "  WHEN M.cdhistoricosistema IN (456)"
        glbSQL += "  AND M.CDTIPOMOVIMENTO IN (446,454)"
        glbSQL += "  THEN COALESCE(("
        glbSQL += "  SELECT TOP 1 mv2.dtmovimento"
        glbSQL += "  FROM movimento mv2"
        glbSQL += "  WHERE mv2.cdtipomovimento IN (445,453)"
        glbSQL += "  AND mv2.cdunidadegestora = M.cdunidadegestora"
        glbSQL += "  AND mv2.vlmovimento > 0"
        glbSQL += "  AND mv2.nrsequenciaSistema = ("
        glbSQL += "  SELECT TOP 1 nrSequenciaSistema"
        glbSQL += "  FROM movimento mv3 "
        glbSQL += "  Where mv3.cdUnidadeGestora = M.cdUnidadeGestora"
        glbSQL += "  AND mv3.nrSequencia = (SELECT TOP 1 nrSequenciaSistema"
        glbSQL += "                         FROM movimento mv4"
        glbSQL += "                         Where mv4.cdUnidadeGestora = M.cdUnidadeGestora"
        glbSQL += "                         AND mv4.nrSequencia = M.nrSequenciaSistema))"
        glbSQL += "             ORDER BY nrsequencia), DTMOVIMENTO)"
        glbSQL += "  Else dtMovimento END As dtMovimento "
        ' The department column is selected only when departments are in use, which matches the
        ' ORDER BY built at the end.
        If glbUsaDepartamento = True Then glbSQL += " , cdDepartamento "
        glbSQL += " , cdFuncao, cdPrograma, cdSubprograma,"
        If ChkListarPorGrupoDespesa.Value = 1 Then
            glbSQL += " AgrupamentoDespesa.cdAgrupamento, AgrupamentoDespesa.dsAgrupamento,  "
        End If
        glbSQL += " QD.cdDestino, QD.cdProjetoAtividade, QD.cdSubprojetoSubatividade,"
        glbSQL += " QD.cdCategoriaNivel1, QD.cdCategoriaNivel2, QD.cdCategoriaNivel3,"
        glbSQL += " QD.cdCategoriaNivel4, QD.cdCategoriaNivel5, QD.cdCategoriaNivel6,"
        glbSQL += " QD.cdCategoriaNivel7, QD.cdCategoriaNivel8,"
        glbSQL += " M.cdDespesa, M.cdDespesaSecundaria,"
        ' Codigo is the secondary expense code when one exists (greater than 0), otherwise the
        ' primary code.
        glbSQL += " IIF(M.cdDespesaSecundaria > 0, M.cdDespesaSecundaria, M.cdDespesa) AS Codigo,"
        glbSQL += " M.dtAnoEmissao, M.nrEmpenho, M.idEmpenho,"
        glbSQL += " M.nrSequenciaSubempenho, M.cdFornecedor, M.cdTipoMovimento, M.vlMovimento,"
        glbSQL += " M.cdUnidadeGestora"
        glbSQL += " FROM Movimento M, QueryDespesaDespesaSecundaria QD"

        If ChkListarPorGrupoDespesa.Value = 1 Then
            ' The grouping query name is suffixed with the user code, so each user reads their own
            ' grouping query.
            glbSQL += " ,QueryAgrupamentosDespesa" & glbCdUsuario & " AS AgrupamentoDespesa "
        End If


        glbSQL += " WHERE 1 = 1"

        If ChkListarPorGrupoDespesa.Value = 1 Then
            ' A grouping entry with IdDespesa 2 is matched against the secondary expense code, and
            ' any other entry against the primary code.
            glbSQL += " AND AgrupamentoDespesa.cdDespesa = CASE WHEN AgrupamentoDespesa.IdDespesa = 2 THEN M.cdDespesaSecundaria ELSE M.cdDespesa END"
            ' The value 99999 means all groups, so no group filter is added.
            If mskcdAgrupamentoDespesa.Text <> "99999" Then
                glbSQL += " AND AgrupamentoDespesa.cdAgrupamento = " & Val(mskcdAgrupamentoDespesa.Text)
                ' If the group lookup cannot be opened, the mouse pointer is restored and the
                ' routine exits, leaving glbSQL with the partial text built so far.
                If Not supCreateRecordset("SELECT idagrupamento FROM relAgrupamentoDespesa WHERE cdAgrupamento = " & Val(mskcdAgrupamentoDespesa.Text), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAgrupamentoDespesa) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' For a group flagged S, expense codes that belong to any N-flagged group with
                ' movements in the same period are excluded.
                If snpAgrupamentoDespesa("idAgrupamento").Value = "S" Then
                    glbSQL = glbSQL & " AND CASE "
                    glbSQL = glbSQL & "       WHEN Movimento.cdDespesaSecundaria > 0 THEN Movimento.cdDespesaSecundaria "
                    glbSQL = glbSQL & "             ELSE Movimento.cdDespesa "
                    glbSQL = glbSQL & " END NOT IN (SELECT DISTINCT CASE "
                    glbSQL = glbSQL & "                                   WHEN Movimento.cdDespesaSecundaria > 0 THEN Movimento.cdDespesaSecundaria "
                    glbSQL = glbSQL & "                                   ELSE Movimento.cdDespesa "
                    glbSQL = glbSQL & "                                 END As Codigo "
                    glbSQL = glbSQL & "                 FROM   movimento, "
                    glbSQL = glbSQL & "                        QueryAgrupamentosDespesa" & glbCdUsuario & " AS AgrupamentoDespesa, "
                    glbSQL = glbSQL & "                        RelAgrupamentoDespesa "
                    glbSQL = glbSQL & "                 WHERE  AgrupamentoDespesa.cdDespesa = CASE "
                    glbSQL = glbSQL & "                                                         WHEN AgrupamentoDespesa.IdDespesa = 2 THEN movimento.cdDespesaSecundaria "
                    glbSQL = glbSQL & "                                                         ELSE Movimento.cdDespesa "
                    glbSQL = glbSQL & "                                                       End "
                    glbSQL = glbSQL & "                        AND RelAgrupamentoDespesa.cdAgrupamento = AgrupamentoDespesa.cdAgrupamento "
                    glbSQL = glbSQL & "                        AND dtMovimento Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"


                    glbSQL = glbSQL & "                        AND RelAgrupamentoDespesa.idAgrupamento = 'N') "

                End If
            End If
        End If

        glbSQL += " AND ((M.cdTipoMovimento = 445 or M.cdTipoMovimento = 446) Or (M.cdTipoMovimento = 472 OR M.cdTipoMovimento = 473"
        glbSQL += " AND M.cdDespesa > 0 AND M.dtAnoEmissao > 0 AND M.nrEmpenho > '000000'))"
        ' The two IIF tests tie each movement to its query row: secondary code 0 with primary 3390
        ' passes the first test with 1, and the second test then requires QD.cdDespesa = 3390; a
        ' mismatch yields 2 and the row is dropped.
        glbSQL += " AND 1 = iif(M.cdDespesaSecundaria > 0, iif(M.cdDespesaSecundaria = QD.cdDespesa,1, 2), 1)"
        glbSQL += " AND 1 = iif(M.cdDespesaSecundaria = 0, iif(M.cdDespesa = QD.cdDespesa,1, 2), 1)"

        ' 99999 means all expenses; otherwise locSecundaria decides whether the code is matched on
        ' the secondary or the primary column.
        If Val(mskcdDespesa.Text) <> 99999 Then
            If locSecundaria Then
                glbSQL = glbSQL & " AND M.cdDespesaSecundaria = " & Val(mskcdDespesa.Text)
            Else
                glbSQL = glbSQL & " AND M.cdDespesa = " & Val(mskcdDespesa.Text)
            End If
        End If
        ' 99 means all organs.
        If Val(mskcdOrgao.Text) <> 99 Then
            glbSQL = glbSQL & " AND QD.cdOrgao = " & Val(mskcdOrgao.Text)
        End If
        glbSQL = glbSQL & " AND M.cdUnidadeGestora = QD.cdUnidadeGestora "
        ' When the managing units are not consolidated, only the units in the group's IN list are
        ' read.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " AND M.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' procura movimento a credito
        glbSQL = glbSQL & " AND M.vlMovimento <> 0 "

        ' The all-nines value means no category filter; below that, only levels with a nonzero
        ' code are filtered, and level 8 is never filtered.
        If Val(mskCdCatEconomica.Text) <> 999999999999 Then
            If locCategoriaNivel1 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel1 = " & locCategoriaNivel1
            End If
            If locCategoriaNivel2 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel2 = " & locCategoriaNivel2
            End If
            If locCategoriaNivel3 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel3 = " & locCategoriaNivel3
            End If
            If locCategoriaNivel4 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel4 = " & locCategoriaNivel4
            End If
            If locCategoriaNivel5 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel5 = " & locCategoriaNivel5
            End If
            If locCategoriaNivel6 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel6 = " & locCategoriaNivel6
            End If
            If locCategoriaNivel7 Then
                glbSQL = glbSQL & " AND QD.cdCategoriaNivel7 = " & locCategoriaNivel7
            End If
        End If

        ' All nines of the mask length mean all units; with a mask length of 4, "9999" gives 9999
        ' and no filter is added.
        If Val(mskcdUnidadeOrcamentaria.Text) <> Val(VBLibrary.VB6Methods.String6(glbTamMascaraUnidade, "9")) Then
            glbSQL = glbSQL & " AND QD.cdUnidade = " & Val(mskcdUnidadeOrcamentaria.Text)
        End If

        If glbUsaDepartamento = True Then
            ' The department filter uses the same all-nines rule, based on the department mask
            ' length.
            If Val(mskcdDepartamento.Text) <> Val(VBLibrary.VB6Methods.String6(glbTamMascaraDepartamento, "9")) Then
                glbSQL = glbSQL & " AND QD.cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If
        End If

        ' Only positive amounts pass: type 453 except standard history 576, type 454 except 577,
        ' types 472-473 only with system history 455-456, and types 445-446 unconditionally.
        glbSQL = glbSQL & " and M.vlMovimento > 0 AND"
        glbSQL = glbSQL & " ((M.cdTipoMovimento = 453 AND M.cdHistoricoPadrao <> 576)OR"
        glbSQL = glbSQL & "  (M.cdTipoMovimento = 454 AND M.cdHistoricoPadrao <> 577)OR"
        glbSQL = glbSQL & "  (M.cdTipoMovimento BETWEEN 472 AND 473 AND M.cdHistoricoSistema BETWEEN 455 AND 456)OR"
        glbSQL = glbSQL & " (M.cdTipoMovimento BETWEEN 445 AND 446))"

        ' The period test sits outside the derived table so that it compares the adjusted
        ' dtMovimento computed in the CASE above.
        glbSQL = glbSQL & " ) MOVTO"
        ' Dates are written month-first between # delimiters, so the format must stay mm/dd/yyyy
        ' whatever the locale.
        glbSQL += " WHERE MOVTO.dtMovimento Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " ORDER BY "

        ' The expense group leads the sort when group listing is on, followed by organ, unit and
        ' department, from the outermost level inward like the total routines.
        If ChkListarPorGrupoDespesa.Value = 1 Then
            glbSQL = glbSQL & " MOVTO.cdAgrupamento, "
        End If

        glbSQL = glbSQL & " MOVTO.cdOrgao, MOVTO.cdUnidade"
        If glbUsaDepartamento = True Then glbSQL += " , MOVTO.cdDepartamento "
        glbSQL += " ,MOVTO.cdFuncao, MOVTO.cdPrograma, MOVTO.cdSubprograma,"
        glbSQL += " MOVTO.cdDestino, MOVTO.cdProjetoAtividade, MOVTO.cdSubprojetoSubatividade,"
        glbSQL += " MOVTO.cdCategoriaNivel1, MOVTO.cdCategoriaNivel2, MOVTO.cdCategoriaNivel3,"
        glbSQL += " MOVTO.cdCategoriaNivel4, MOVTO.cdCategoriaNivel5, MOVTO.cdCategoriaNivel6,"
        glbSQL += " MOVTO.cdCategoriaNivel7, MOVTO.cdCategoriaNivel8,"
        ' The sort repeats the Codigo expression, so secondary and primary codes sort together as
        ' one expense code.
        glbSQL += " IIF(MOVTO.cdDespesaSecundaria > 0, MOVTO.cdDespesaSecundaria, MOVTO.cdDespesa),"
        ' Within an expense, rows are ordered by date, then commitment, retention and
        ' sub-commitment sequence.
        glbSQL += " dtMovimento,MOVTO.idEmpenho,MOVTO.nrEmpenho,MOVTO.cdRetencao,MOVTO.nrSequenciaSubempenho"


    End Sub




End Class
