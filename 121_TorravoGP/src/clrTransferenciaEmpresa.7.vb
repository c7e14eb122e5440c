' Reloads the TransferenciaEmpresa correspondence rows into sixteen arrays declared outside this
' method, one per table code, either for a single correspondent or for all of them. Each row's
' cdTipo and cdTabela choose the target array. The row's cdCampo columns are copied into campo
' fields, and for fourteen of the sixteen tables a lookup function then fills further campo
' fields, once against the glbDataBaseEmpresa connection and once against its Destino counterpart.
' The arrays, the five grids, cboTabelas and the filter boxes are form state shared with the rest
' of the class. The grids are emptied here but not refilled, and VerificaTabelas runs afterwards
' only when a filter was given.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' A pFiltro above zero limits the load to one cdCorrespondente and asks before replacing a
    ''' filter already on screen. Zero or a negative value loads every correspondent. A failed query
    ''' or an empty result returns without touching the arrays, grids or panel.
    ''' </summary>
    Private Sub LeituraDoFiltro(pFiltro As Integer)
        Dim vsql As String
        Dim vrc As DAORecordset
        Dim vCancelLeitura As Boolean


        ' Sorting by cdCorrespondente, cdtipo and cdtabela puts each correspondent's cdTipo 0 row
        ' ahead of its cdTipo 1 rows. That way txtnmFiltro and the panel caption are set before
        ' that correspondent's entries load. pFiltro is an Integer, so it is concatenated as a
        ' plain decimal number.
        If pFiltro > 0 Then
            vsql = "SELECT *" & vbNewLine &
            "FROM TransferenciaEmpresa" & vbNewLine &
            "WHERE cdCorrespondente = " & pFiltro & vbNewLine &
            "ORDER BY cdCorrespondente" & vbNewLine &
            "	,cdtipo" & vbNewLine &
            "	,cdtabela"
        Else
            ' Unfiltered query over every correspondent. Its cdTipo 0 rows are later skipped by
            ' the loop, because the header branch also requires pFiltro > 0.
            vsql = "SELECT *" & vbNewLine &
             "FROM TransferenciaEmpresa" & vbNewLine &
             "ORDER BY cdCorrespondente" & vbNewLine &
             "	,cdtipo" & vbNewLine &
             "	,cdtabela"
        End If

        ' Returning here happens before the Try block, so neither Close nor the mouse-pointer
        ' reset in Finally runs.
        If Not supCreateRecordset(vsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SCO, glbPlataforma, vrc) Then
            Exit Sub
        End If

        Try
            ' With no rows, Finally still closes vrc and resets the pointer, but the arrays, grids
            ' and filter boxes keep their current contents.
            If vrc.EOF Then Exit Sub

            If pFiltro > 0 Then

                ' A non-empty txtnmFiltro counts as a correspondence already loaded on screen.
                ' Only in that case is the user asked before it is replaced.
                If Me.txtnmFiltro.FormattedText <> "" Then

                    ' 7 is the vbNo result of a Yes/No box, so answering No cancels the load.
                    ' Answering Yes, or having an empty filter, leaves vCancelLeitura at its
                    ' default of False.
                    If supFMsgBox("Informações podem não ter sido Gravadas. Deseja abandonar os dados da tela de coorespondência e carregar os dados selecionado?", vbYesNo + vbQuestion, 0) = 7 Then
                        vCancelLeitura = True
                    End If

                End If

                ' The cancel path clears both filter fields and moves focus back to the visible
                ' editing area. It exits before any array or grid is changed.
                If vCancelLeitura Then


                    Me.mskcdFiltro.Clear()
                    Me.txtnmFiltro.Clear()

                    ' The grids are tested in a fixed order and the first visible one wins. For
                    ' trgFaixa, chkcarrega is preferred when it is both visible and enabled.
                    If Me.TrgCorr.Visible = True Then
                        supVoltaCampo(Me.TrgCorr)
                    ElseIf Me.trgCorr1.Visible = True Then
                        supVoltaCampo(Me.trgCorr1)
                    ElseIf Me.trgFaixa.Visible = True Then
                        If Me.chkcarrega.Visible = True AndAlso Me.chkcarrega.Enabled = True Then
                            supVoltaCampo(Me.chkcarrega)
                        Else
                            supVoltaCampo(Me.trgFaixa)
                        End If
                    ElseIf Me.trgPeriodo.Visible = True Then
                        supVoltaCampo(Me.trgPeriodo)
                    ElseIf Me.trgLinhaTrans.Visible = True Then
                        supVoltaCampo(Me.trgLinhaTrans)
                    End If

                    ' Exit Sub inside Try still runs Finally, so vrc is closed and the pointer
                    ' restored. pnlaviso1 has not been shown yet at this point.
                    Exit Sub

                Else
                    ' Only the array matching the current cboTabelas selection is reset. The index
                    ' mapping matches the cdTabela values in the loop, from 0 for glfBairroCorr to
                    ' 15 for glfVerbaCorr. The other arrays keep their earlier elements, and this
                    ' correspondent's rows for those tables are appended after them. A ListIndex
                    ' of -1 or above 15 resets nothing.
                    Select Case Me.cboTabelas.ListIndex
                        Case 0
                            ReDim glfBairroCorr(0)
                        Case 1
                            ReDim glfEscalaCorr(0)
                        Case 2
                            ReDim glfFaixaCorr(0)
                        Case 3
                            ReDim glfTempoCorr(0)
                        Case 4
                            ReDim glfFaltaCorr(0)
                        Case 5
                            ReDim glfFilialCorr(0)
                        Case 6
                            ReDim glfFundoCorr(0)
                        Case 7
                            ReDim glfHorarioCorr(0)
                        Case 8
                            ReDim glfLinhaCorr(0)
                        Case 9
                            ReDim glfPeriodoCorr(0)
                        Case 10
                            ReDim glfLocalCorr(0)
                        Case 11
                            ReDim glfLogradCorr(0)
                        Case 12
                            ReDim glfSindicatoCorr(0)
                        Case 13
                            ReDim glfTipoFeriasCorr(0)
                        Case 14
                            ReDim glfVinculoEmprCorr(0)
                        Case 15
                            ReDim glfVerbaCorr(0)
                    End Select
                End If
            Else

                ' An unfiltered load resets all sixteen arrays. ReDim(0) leaves a single element
                ' at index 0 that this method never fills, so the first appended row lands at
                ' index 1. Example: UBound 0 becomes 1 for the first row, then 2 for the second.
                ReDim glfLogradCorr(0)
                ReDim glfBairroCorr(0)
                ReDim glfEscalaCorr(0)
                ReDim glfSindicatoCorr(0)
                ReDim glfTipoFeriasCorr(0)
                ReDim glfVinculoEmprCorr(0)
                ReDim glfVerbaCorr(0)
                ReDim glfFaixaCorr(0)
                ReDim glfTempoCorr(0)
                ReDim glfPeriodoCorr(0)
                ReDim glfLinhaCorr(0)
                ReDim glfHorarioCorr(0)
                ReDim glfFundoCorr(0)
                ReDim glfFaltaCorr(0)
                ReDim glfFilialCorr(0)
                ReDim glfLocalCorr(0)

            End If


            ' The hourglass covers the row loop, which performs per-row lookups. Finally restores
            ' the default pointer even when this line was never reached.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Clear followed by Rows = 0 leaves every grid empty. This method does not repopulate
            ' them; it only fills the arrays.
            Me.TrgCorr.Clear()
            Me.trgCorr1.Clear()
            Me.trgFaixa.Clear()
            Me.trgPeriodo.Clear()
            Me.trgLinhaTrans.Clear()


            Me.TrgCorr.Rows = 0
            Me.trgCorr1.Rows = 0
            Me.trgFaixa.Rows = 0
            Me.trgPeriodo.Rows = 0
            Me.trgLinhaTrans.Rows = 0

            ' Refresh makes the notice draw immediately instead of waiting until the loop has
            ' finished.
            Me.pnlaviso1.Visible = True
            Me.pnlaviso1.Caption = "Aguarde... Carregando correspondências... "
            Me.pnlaviso1.Refresh()

            ' Each row is dispatched on cdTipo and cdTabela. A row whose cdTipo is neither 0 nor
            ' 1, or whose cdTabela is outside 0 to 15 with cdTipo 1, matches no branch and is
            ' skipped.
            While Not vrc.EOF


                ' Header row, only honoured when filtering. Its cdCampo1 becomes the filter text
                ' and is appended to the panel caption so the user sees which one is loading.
                If vrc!cdTipo.Value = 0 And vrc!cdTabela.Value = 0 And pFiltro > 0 Then
                    Me.txtnmFiltro.Text = vrc!cdCampo1.Value
                    Me.pnlaviso1.Caption = "Aguarde... Carregando correspondências... tabela ( " & vrc!cdCampo1.Value & " )"

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 0 Then

                    ' Append pattern shared by every branch: grow the array by one with Preserve,
                    ' then write to the new last slot. UBound6 is re-evaluated on each line, so
                    ' every assignment below targets that same new element.
                    ReDim Preserve glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1) + 1)
                    ' cboTabelas follows each row's table code. After the loop it points at the
                    ' table of the last row read, which under the sort order is the highest
                    ' cdtabela of the last correspondent.
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    ' Odd columns cdCampo1, 3, 5 and 7 go to campo1 to campo4, and even columns
                    ' cdCampo2, 4, 6 and 8 go to campo6 to campo9. For example, cdCampo3 lands in
                    ' campo2 and cdCampo4 in campo7.
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo6 = vrc!cdCampo2.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo2 = vrc!cdCampo3.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo7 = vrc!cdCampo4.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo3 = vrc!cdCampo5.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo8 = vrc!cdCampo6.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo4 = vrc!cdCampo7.Value
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo9 = vrc!cdCampo8.Value
                    ' The two lookups read the four-part keys just copied, so they must stay after
                    ' the copies. ProcuraBairro uses campo1 to campo4 for campo5, and
                    ' ProcuraBairroDestino uses campo6 to campo9 for campo10.
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo5 = ProcuraBairro(glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo1, glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo2, glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo3, glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo4)
                    glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo10 = ProcuraBairroDestino(glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo6, glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo7, glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo8, glfBairroCorr(VB6ArrayMethods.UBound6(glfBairroCorr, 1)).campo9)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 1 Then

                    ReDim Preserve glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    ' Two-code layout: cdCampo1 goes to campo1 and cdCampo2 to campo3. campo2 and
                    ' campo4 come from the same lookup function called with the source and Destino
                    ' connections. Tempo, Falta, Filial, Fundo, Horario, Local and Sindicato
                    ' repeat this layout with their own functions.
                    glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1)).campo3 = vrc!cdCampo2.Value
                    glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1)).campo2 = ProcuraEscala(glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1)).campo4 = ProcuraEscala(glfEscalaCorr(VB6ArrayMethods.UBound6(glfEscalaCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)


                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 2 Then

                    ReDim Preserve glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    ' Ten columns split alternately. cdCampo1, 3, 5, 7 and 9 go to campo1, 3, 4, 5
                    ' and 6, while cdCampo2 to cdCampo10 go to campo8, 10, 11, 12 and 13. campo2,
                    ' campo7, campo9 and campo14 are left for the calls below.
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo8 = vrc!cdCampo2.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo3 = vrc!cdCampo3.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo10 = vrc!cdCampo4.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo4 = vrc!cdCampo5.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo11 = vrc!cdCampo6.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo5 = vrc!cdCampo7.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo12 = vrc!cdCampo8.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo6 = vrc!cdCampo9.Value
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo13 = vrc!cdCampo10.Value
                    ' Val turns each stored code into a number, and text with no leading digits
                    ' gives 0. campo7 is built from the five source codes on glbDataBaseEmpresa,
                    ' and campo14 from the five destination codes on glfDatabaseEmpresaDestino,
                    ' both with -1 as the sixth argument.
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo7 = MontaCargoFaixaForm(Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo1), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo3), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo4), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo5), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo6), -1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo14 = MontaCargoFaixaForm(Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo8), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo10), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo11), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo12), Val(glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo13), -1, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                    ' Both calls name table Cargo, key column cdCargo and column dscargo. The
                    ' source call uses campo1 and an empty last argument; the Destino call uses
                    ' campo8 and snpWork.
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo2 = BuscaDescricao("Cargo", glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo1, "cdCargo", "dscargo", "")
                    glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo9 = BuscaDescricaoDestino("Cargo", glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1)).campo8, "cdCargo", "dscargo", snpWork)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 3 Then


                    ReDim Preserve glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Same two-code layout: campo1 is resolved on the source connection into
                    ' campo2, and campo3 on the Destino connection into campo4.
                    glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1)).campo2 = ProcuraTempo(glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1)).campo4 = ProcuraTempo(glfTempoCorr(VB6ArrayMethods.UBound6(glfTempoCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 4 Then

                    ' Falta ausencia
                    ReDim Preserve glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1)).campo3 = vrc!cdCampo2.Value
                    glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1)).campo2 = ProcuraFalta(glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1)).campo4 = ProcuraFalta(glfFaltaCorr(VB6ArrayMethods.UBound6(glfFaltaCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 5 Then


                    ReDim Preserve glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Same two-code layout as Escala, with ProcuraFilial on each connection.
                    glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1)).campo2 = ProcuraFilial(glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1)).campo4 = ProcuraFilial(glfFilialCorr(VB6ArrayMethods.UBound6(glfFilialCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)


                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 6 Then


                    ReDim Preserve glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Same two-code layout, with ProcuraFundo on each connection.
                    glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1)).campo2 = ProcuraFundo(glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1)).campo4 = ProcuraFundo(glfFundoCorr(VB6ArrayMethods.UBound6(glfFundoCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)


                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 7 Then

                    ReDim Preserve glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Same two-code layout, with ProcuraHorario on each connection.
                    glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1)).campo2 = ProcuraHorario(glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1)).campo4 = ProcuraHorario(glfHorarioCorr(VB6ArrayMethods.UBound6(glfHorarioCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 8 Then


                    ReDim Preserve glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    ' Six columns alternate into campo1 to campo3 and campo4 to campo6. No lookup
                    ' follows, so this array holds only the stored codes.
                    glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1)).campo4 = vrc!cdCampo2.Value
                    glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1)).campo2 = vrc!cdCampo3.Value
                    glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1)).campo5 = vrc!cdCampo4.Value
                    glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1)).campo3 = vrc!cdCampo5.Value
                    glfLinhaCorr(VB6ArrayMethods.UBound6(glfLinhaCorr, 1)).campo6 = vrc!cdCampo6.Value

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 9 Then

                    ReDim Preserve glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    ' Ten columns alternate into campo1 to campo5 and campo6 to campo10, again
                    ' with no lookup.
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo6 = vrc!cdCampo2.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo2 = vrc!cdCampo3.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo7 = vrc!cdCampo4.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo3 = vrc!cdCampo5.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo8 = vrc!cdCampo6.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo4 = vrc!cdCampo7.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo9 = vrc!cdCampo8.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo5 = vrc!cdCampo9.Value
                    glfPeriodoCorr(VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)).campo10 = vrc!cdCampo10.Value

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 10 Then


                    ReDim Preserve glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Same two-code layout, with ProcuraLocal1 called on each connection.
                    glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1)).campo2 = ProcuraLocal1(glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1)).campo4 = ProcuraLocal1(glfLocalCorr(VB6ArrayMethods.UBound6(glfLocalCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)


                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 11 Then


                    ReDim Preserve glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    ' Same eight-column layout as Bairro: campo1 to campo4 and campo6 to campo9.
                    ' campo5 and campo10 come from ProcuraLogradouro and ProcuraLogradouroDestino
                    ' over those two key groups.
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo6 = vrc!cdCampo2.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo2 = vrc!cdCampo3.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo7 = vrc!cdCampo4.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo3 = vrc!cdCampo5.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo8 = vrc!cdCampo6.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo4 = vrc!cdCampo7.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo9 = vrc!cdCampo8.Value
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo5 = ProcuraLogradouro(glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo1, glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo2, glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo3, glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo4)
                    glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo10 = ProcuraLogradouroDestino(glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo6, glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo7, glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo8, glfLogradCorr(VB6ArrayMethods.UBound6(glfLogradCorr, 1)).campo9)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 12 Then


                    ReDim Preserve glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Same two-code layout, with ProcuraSindicato on each connection.
                    glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)).campo2 = ProcuraSindicato(glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)).campo1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)).campo4 = ProcuraSindicato(glfSindicatoCorr(VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)).campo3, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 13 Then


                    ReDim Preserve glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Unlike the connection-based lookups, these receive only the code, and the
                    ' Destino side uses a separately named function. Vinculo and Verba follow the
                    ' same form.
                    glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)).campo2 = ProcuraTipoFerias(glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)).campo1)
                    glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)).campo4 = ProcuraTipoFeriasDestino(glfTipoFeriasCorr(VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)).campo3)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 14 Then


                    ReDim Preserve glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' campo2 comes from the source function and campo4 from the Destino function,
                    ' each given only its own code.
                    glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)).campo2 = ProcuraVinculoEmpregaticio(glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)).campo1)
                    glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)).campo4 = ProcuraVinculoEmpregaticioDestino(glfVinculoEmprCorr(VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)).campo3)

                ElseIf vrc!cdTipo.Value = 1 And vrc!cdTabela.Value = 15 Then


                    ReDim Preserve glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1) + 1)
                    Me.cboTabelas.ListIndex = vrc!cdTabela.Value
                    glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1)).campo1 = vrc!cdCampo1.Value
                    glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1)).campo3 = vrc!cdCampo2.Value
                    ' Procuraverba receives an empty string as a second argument, while
                    ' ProcuraVerbaDestino takes the code alone.
                    glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1)).campo2 = Procuraverba(glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1)).campo1, "")
                    glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1)).campo4 = ProcuraVerbaDestino(glfVerbaCorr(VB6ArrayMethods.UBound6(glfVerbaCorr, 1)).campo3)

                End If

                ' MoveNext must stay the last step of the loop body. Without it the same row would
                ' be read forever.
                vrc.MoveNext()
            End While
            ' VerificaTabelas runs only after a filtered load, while pnlaviso1 is still visible
            ' and before the pointer is reset.
            If pFiltro > 0 Then
                VerificaTabelas()
            End If
        Finally
            ' Finally runs after a normal finish, after the Exit Sub paths inside Try, and when an
            ' exception escapes. It closes the recordset opened by supCreateRecordset and restores
            ' the default pointer.
            vrc.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
        ' This line sits after the Try block, so it is reached only when the loop completes. The
        ' early exits return before the panel is ever shown.
        Me.pnlaviso1.Visible = False

    End Sub

End Class
