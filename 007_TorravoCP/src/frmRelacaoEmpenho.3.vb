' Prints the per-record lines of a report read from the snpRelatorio recordset, along with the
' subtotals that break around them. subImprimeOrdemNumerica lays one record out in locLinha at
' fixed columns, adds its vlEmpenhado to running accumulators and, if chkListaItens is checked,
' lists the record's item rows. First it calls subVerificaSeTotalizaContrato. That routine
' compares the record's contract or convenio year, number and superior number with the keys in
' locAnoContrato, locNroContrato and locNroAditivo, and on a change prints the day, month, aditivo
' and contract totals. glbLinhasRestantes and glbSaltouPagina carry the page state that decides
' when a form feed and header are emitted.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support

Imports SU = SULibrary.modSULIB
Imports SP = SUControls.SUPrincipal
Imports VB = VBLibrary.modVBLIB

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the day total, then the month total, each only when its accumulator is nonzero, and
    ''' clears each one after printing. The month amount is also added to locvlTotal just before it
    ''' is cleared. A zero accumulator means nothing was summed since the last print, so no line
    ''' appears.
    ''' </summary>
    Sub ImprimeTotalDiaMesAudesp()
        Dim LinhaBranco As String

        If locvlDia <> 0 Then
            ' The day total needs at least 5 free lines. With fewer, a form feed is sent unless
            ' the page has already broken, and then the header and contract/convenio heading are
            ' repeated.
            If glbLinhasRestantes < 5 Then
                If Not glbSaltouPagina Then
                    LinhaBranco = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(LinhaBranco)
                End If
                ImprimeCabecalho()
                ImprimeContratoConvenio()
            End If

            ' The label goes in a 15-wide field at column 60 and the amount in a 19-wide field at
            ' column 85.
            supMontaLinha(locLinha, "Total do Dia : ", 15, "E", 60)
            supMontaLinha(locLinha, Format6(locvlDia, "####,###,###,##0.00"), 19, "D", 85)
            supImprimeLinha(locLinha)

            locvlDia = 0
            ' supImprimeLinha may break the page itself; glbSaltouPagina then signals that the new
            ' page needs its header.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If

        If locvlMes <> 0 Then
            ' The month total needs one line fewer than the day total. So with exactly 4 lines
            ' left, the month total fits but the day total forces a new page.
            If glbLinhasRestantes < 4 Then
                If Not glbSaltouPagina Then
                    LinhaBranco = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(LinhaBranco)
                End If
                ImprimeCabecalho()
                ImprimeContratoConvenio()
            End If

            supMontaLinha(locLinha, "Total do Mes : ", 15, "E", 60)
            supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 19, "D", 85)
            supImprimeLinha(locLinha)

            locvlTotal += (locvlMes)
            locvlMes = 0

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If
    End Sub

    Private Sub subImprimeOrdemNumerica()

        ' A page break left pending by the previous output gets its header before this record
        ' prints anything.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' Break detection runs before this record is laid out, so the previous group's totals
        ' print above it.
        If (fugHabilitaContrato() Or fugHabilitaConvenio) And (FiltroPorContrato() Or FiltroPorConvenio()) Then
            subVerificaSeTotalizaContrato()
        End If

        If glfAgrupamentoEspecial Then
            subQuebraPorAgrupamentoEspecial()
        End If

        ' For unit codes of 9000 and above, the record's own cdUnidadeGestora fills the first 4
        ' columns; below that, the field stays empty.
        If Val(mskcdUG.Text) >= 9000 Then
            supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0"), 4, "D", 1)
        End If

        supMontaLinha(locLinha, Format6(snpRelatorio("DataMovto").Value, "dd.mm.yyyy"), 10, "D", 6)
        supMontaLinha(locLinha, CStr(snpRelatorio("nrEmpenho").Value), 6, "E", 18)
        supMontaLinha(locLinha, CStr(snpRelatorio("cdDespesa").Value), 5, "D", 25)
        ' Text fields are cut to their field width (16 here, 50 for the supplier name) so they do
        ' not run into the next column.
        supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nrProcessoCompra").Value), 1, 16), 16, "E", 31)

        ' A year of 0 or less is left blank.
        If snpRelatorio("dtAnoProcessoCompra").Value > 0 Then
            supMontaLinha(locLinha, CStr(snpRelatorio("dtAnoProcessoCompra").Value), 4, "E", 48)
        End If

        supMontaLinha(locLinha, CStr(snpRelatorio("cdFornecedor").Value), 5, "D", 53)
        supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nmFornecedor").Value), 1, 50), 50, "E", 59)

        supMontaLinha(locLinha, Format6(snpRelatorio("vlEmpenhado").Value, "##,###,###,##0.00"), 17, "D", 111)

        ' Each amount feeds the grand total and, depending on the active grouping, the contract,
        ' aditivo, contrapartida-fonte and caracteristica-peculiar sums.
        locvlTotal += (snpRelatorio("vlEmpenhado").Value)

        If fugHabilitaContrato() Then
            ' Contract and aditivo sums receive the same amount. subVerificaSeTotalizaContrato
            ' later compares them to decide whether an aditivo total is shown.
            locVlContrato += (snpRelatorio!vlEmpenhado.Value)
            locVlAditivo += (snpRelatorio!vlEmpenhado.Value)
        End If

        If PorContrapartidaFonte <> 0 Then
            locvlContrapartidaFonte += (snpRelatorio("vlEmpenhado").Value)
        End If

        If PorCaracteristicaPeculiar = True Then
            locvlCaracteristicaPeculiar += (snpRelatorio("vlEmpenhado").Value)
        End If

        ' A category of 0 is printed as "1" in a one-character field; any other value goes in a
        ' 2-wide field at column 130.
        If (snpRelatorio("cdCatEmpenho").Value) <> 0 Then
            supMontaLinha(locLinha, CStr(snpRelatorio("cdCatEmpenho").Value), 2, "D", 130)
        Else
            supMontaLinha(locLinha, "1", 1, "D", 130)
        End If

        supImprimeLinha(locLinha)

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        If chkListaItens.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL$ = "SELECT * FROM ItensEmpenho"
            glbSQL$ = glbSQL$ & " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
            ' Single quotes in the empenho number are doubled so it stays one SQL string literal;
            ' for example, A'1 becomes 'A''1'.
            glbSQL$ = glbSQL$ & " AND nrEmpenho ='" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'"

            ' Only rows with nrSequenciaSubempenho 0 are kept, rows with idItem 9 or nrItem 100000
            ' are dropped, and the result is ordered by nrSequenciaItens.
            glbSQL$ = glbSQL$ & " AND nrSequenciaSubempenho = 0 And idItem <> 9 And nrItem <> " & 100000

            glbSQL$ = glbSQL$ & " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
            glbSQL$ = glbSQL$ & " ORDER BY nrSequenciaItens"

            ' On failure the mouse pointer is reset and the routine returns, leaving the record
            ' line already printed but without its items.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuUmRegInc, glbPlataforma, snpItensEmpenho) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpItensEmpenho.EOF Then
                supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                supImprimeLinha(locLinha, "<CR>")
                ListaItensEmpenho()
            End If

            snpItensEmpenho.Close()

        End If

    End Sub

    ''' <summary>
    ''' Three checks run in order: year, then number, then superior number. Each check that fires
    ''' stores the keys compared after it. In the contract branch, a year change therefore settles
    ''' the later two checks, and a number change settles the superior check. In the convenio
    ''' branch, the number check does not touch locNroAditivo, so the superior check can still fire
    ''' for the same record.
    ''' </summary>
    Private Sub subVerificaSeTotalizaContrato()
        Dim LinhaBranco As String

        If FiltroPorContrato() Then
            If locAnoContrato <> snpRelatorio!DtAnoContrato.Value Then
                ' Day/month totals are skipped only when the day matches locDia but the month
                ' differs from locMes. With locDia 5 and locMes 3, a record dated 5 April skips
                ' them, while 5 March or 6 March prints them.
                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Or locDia <> Day(snpRelatorio!DataMovto.Value) Then
                    ImprimeTotalDiaMesAudesp()
                End If

                ' Equal sums force the counter to 1. Since AudespTotalizaAditivo runs only when
                ' the counter exceeds 1, no separate aditivo total is printed in that case.
                If locVlContrato = locVlAditivo Then
                    locContadorAditivo = 1
                End If

                ' A blank superior number means no aditivo group is open, so its sum is discarded.
                If Trim(locNroAditivo) <> "" Then
                    If locContadorAditivo > 1 Then
                        AudespTotalizaAditivo()
                    End If
                Else
                    locVlAditivo = 0
                End If

                AudespTotalizaContrato()
                ' A dashed separator closes the contract block. If printing it broke the page, a
                ' form feed and header follow.
                LinhaBranco = "------------------------------------------------------------------------------------------------------------------------------------"
                supImprimeLinha(LinhaBranco)

                If glbSaltouPagina Then
                    LinhaBranco = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(LinhaBranco)
                    ImprimeCabecalho()
                End If

                ' This prints whatever locLinha holds at this point; the current record's fields
                ' are added only after this routine returns.
                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                ' The contract sum moves into the overall contract total, and every per-contract
                ' sum and counter restarts at zero.
                locVlTotalContrato += locVlContrato
                locContadorAditivo = 0
                locContadorContrato = 0
                locVlAditivo = 0
                locVlContrato = 0

                ' Inside this block the year already differs, so the month accumulator is cleared.
                If locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or locNroContrato <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value) Then
                    locvlMes = 0
                End If

                ' Year and number are stored as read, while the superior number is trimmed,
                ' matching how each is compared later.
                locAnoContrato = snpRelatorio!DtAnoContrato.Value
                locNroContrato = snpRelatorio!nrContrato.Value
                locNroAditivo = Trim(snpRelatorio!nrContratoSuperior.Value)

                ' With fewer than 5 lines left, the new group starts on a fresh page; otherwise
                ' its heading prints in place.
                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                Else
                    ImprimeContratoConvenio()
                End If

                ' The emission date is repeated only when the record falls on the day and month
                ' held in locDia and locMes.
                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Then
                    ImprimeDataEmissao()
                End If

            End If

            ' Same year but a different number. Here the aditivo total is settled before the
            ' day/month totals, the reverse of the year-change order.
            If locNroContrato <> snpRelatorio!nrContrato.Value Then

                If locVlContrato = locVlAditivo Then
                    locContadorAditivo = 1
                End If

                If Trim(locNroAditivo) <> "" Then
                    If locContadorAditivo > 1 Then
                        AudespTotalizaAditivo()
                    End If
                Else
                    locVlAditivo = 0
                End If

                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Or locDia <> Day(snpRelatorio!DataMovto.Value) Then
                    ImprimeTotalDiaMesAudesp()
                End If

                AudespTotalizaContrato()
                LinhaBranco = "------------------------------------------------------------------------------------------------------------------------------------"
                supImprimeLinha(LinhaBranco)

                If glbSaltouPagina Then
                    LinhaBranco = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(LinhaBranco)
                    ImprimeCabecalho()
                End If

                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                locVlTotalContrato += locVlContrato
                locContadorAditivo = 0
                locContadorContrato = 0
                locVlAditivo = 0
                locVlContrato = 0

                locNroContrato = snpRelatorio!nrContrato.Value
                locNroAditivo = Trim(snpRelatorio!nrContratoSuperior.Value)

                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                Else
                    ImprimeContratoConvenio()
                End If

                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Then
                    ImprimeDataEmissao()
                End If

            End If

            ' Only the superior number changed. The aditivo group closes while the contract sums
            ' keep running, and the aditivo sum and counter restart.
            If Trim(locNroAditivo) <> Trim(snpRelatorio!nrContratoSuperior.Value) Then
                If Trim(locNroAditivo) <> "" Then
                    If locContadorAditivo > 1 Then
                        AudespTotalizaAditivo()
                    End If
                Else
                    locVlAditivo = 0
                End If
                locVlAditivo = 0
                locContadorAditivo = 0

                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                locNroAditivo = Trim(snpRelatorio!nrContratoSuperior.Value)

                ' Unlike the other checks, this path reprints the emission date on a fresh page
                ' without testing the day and month.
                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                    ImprimeDataEmissao()
                Else
                    ImprimeContratoConvenio()

                End If
            End If

        ElseIf FiltroPorConvenio() Then

            ' Convenio keys reuse the contract key fields: locAnoContrato holds dtAnoConvenio,
            ' locNroContrato holds cdConvenio, and locNroAditivo holds nrConvenioSuperior. A year
            ' change here prints no aditivo total and leaves the aditivo counter as it is.
            If locAnoContrato <> snpRelatorio!dtAnoConvenio.Value Then
                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Or locDia <> Day(snpRelatorio!DataMovto.Value) Then
                    ImprimeTotalDiaMesAudesp()
                End If

                AudespTotalizaContrato()
                LinhaBranco = "------------------------------------------------------------------------------------------------------------------------------------"
                supImprimeLinha(LinhaBranco)

                If glbSaltouPagina Then
                    LinhaBranco = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(LinhaBranco)
                    ImprimeCabecalho()
                End If


                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                locVlTotalContrato += locVlContrato
                locContadorContrato = 0
                locVlAditivo = 0
                locVlContrato = 0

                If locAnoContrato <> snpRelatorio!DtAnoContrato.Value Or locNroContrato <> Trim(snpRelatorio!nrContrato.Value) Or Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value) Then
                    locvlMes = 0
                End If

                locAnoContrato = snpRelatorio!dtAnoConvenio.Value
                locNroContrato = snpRelatorio!cdConvenio.Value
                locNroAditivo = Trim(snpRelatorio!nrConvenioSuperior.Value)

                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                Else
                    ImprimeContratoConvenio()
                End If

                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Then
                    ImprimeDataEmissao()
                End If

            End If

            ' A convenio number change closes the convenio totals but keeps the aditivo sum,
            ' counter and key. The superior-number check below can then fire for the same record.
            If locNroContrato <> snpRelatorio!cdConvenio.Value Then
                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Or locDia <> Day(snpRelatorio!DataMovto.Value) Then
                    ImprimeTotalDiaMesAudesp()
                End If

                AudespTotalizaContrato()
                LinhaBranco = "------------------------------------------------------------------------------------------------------------------------------------"
                supImprimeLinha(LinhaBranco)

                If glbSaltouPagina Then
                    LinhaBranco = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(LinhaBranco)
                    ImprimeCabecalho()
                End If


                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                locVlTotalContrato += locVlContrato
                locContadorContrato = 0
                locVlContrato = 0
                locNroContrato = snpRelatorio!cdConvenio.Value


                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                Else
                    ImprimeContratoConvenio()
                End If

                If (locDia = Day(snpRelatorio!DataMovto.Value) And locMes = Month(snpRelatorio!DataMovto.Value)) Then
                    ImprimeDataEmissao()
                End If


            End If

            ' This closes the superior-number group the same way as in the contract branch, using
            ' nrConvenioSuperior.
            If Trim(locNroAditivo) <> Trim(snpRelatorio!nrConvenioSuperior.Value) Then
                If Trim(locNroAditivo) <> "" Then
                    If locContadorAditivo > 1 Then
                        AudespTotalizaAditivo()
                    End If
                Else
                    locVlAditivo = 0
                End If

                locVlAditivo = 0
                locContadorAditivo = 0

                supImprimeLinha(locLinha)

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                locNroAditivo = Trim(snpRelatorio!nrConvenioSuperior.Value)

                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                    ImprimeCabecalho()
                    ImprimeDataEmissao()

                Else
                    ImprimeContratoConvenio()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets the shared report variables and sets this report's code, title and title number in
    ''' the global report fields. It then opens frmConfiguracaoRelatorio modally with daily period
    ''' selection, and afterwards returns focus to the report option at index 1.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 8

        Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        controlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        supAbreFormModal(controlador, "", True)

        supVoltaCampo(optRelatorio.Item(1))

    End Sub

End Class
