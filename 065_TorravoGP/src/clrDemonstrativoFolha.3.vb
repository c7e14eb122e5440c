' Prints the closing totals of a payroll statement group when the cargo or vínculo code just read
' differs from the one held in loccdCargoVinculoAnterior. For the group that ended it writes a
' total heading and then up to five blocks: active staff, afastados, demitidos, the conselho
' tutelar 13º salário, and a general total. Each block has a column header, classified verbas
' printed two per line, a summary of proventos, vantagens, descontos, líquido and formadora, and
' optionally the formadora rows. Each block first calls a ClassificaArrayVerba... routine and only
' then reads locVerbasQuebraClass, so that call must stay ahead of the block's loop. The counters,
' liquid totals and verba arrays are class state filled elsewhere; this method reads them and then
' clears them so the next group starts from zero.
Imports SULibrary
Imports SulLibrary.modSULIB
Imports SulLibrary.modSUPRINT
Imports SulLibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ConstantMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Called with the code of the record just read. Nothing happens while the code matches the
    ''' remembered one, so totals keep accumulating across calls. On a change it prints the finished
    ''' group's totals, which are built from shared fields. It then resets those fields, whether or
    ''' not anything was printed.
    ''' </summary>
    Private Sub Analisar_Quebra_De_CargoVinculoNovo(ByVal CargoLido As Int16)
        Dim inx As Int16
        ' Marker for the left half of a formadora listing. It is set to "F" once the group code
        ' (campo2) has been written, so that code appears only on the first filled row. It is
        ' cleared before every listing.
        Dim bCpoControleF1 As New VB6FixedString(4)
        ' The same one-time marker for the right half of a formadora listing, which guards the
        ' group code taken from campo8.
        Dim bCpoControleF2 As New VB6FixedString(4)
        ' Starts at 0 and is set to True (-1) after the situation header prints. That way the
        ' history header appears at most once per call.
        Dim imprimiu_historico As Int16
        ' This is the only gate for the whole routine. If CargoLido equals the remembered code,
        ' the method returns without printing or resetting anything.
        If loccdCargoVinculoAnterior <> CargoLido Then
            ' At least one count must be positive, either the whole group or the demitidos. For
            ' example, if both counts are 0, no totals are printed but the accumulators below are
            ' still cleared.
            If locVlrTotalCargo > 0 Or locVlrTotalCargoD > 0 Then
                ' The flag is set to VB True (-1) and locImprimeTotal is cleared; this method
                ' reads neither of them afterwards.
                locQuebrouCargo = -1
                locImprimeTotal = 0
                ' The cargo break option takes priority over the vínculo option for the heading
                ' text. If neither option is on, no heading line is printed.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    ImprimeLinhaDetalhe("                   Total do Cargo ", "<CR>")
                Else
                    If dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
                        ImprimeLinhaDetalhe("                   Total do Vínculo ", "<CR>")
                    End If
                End If
                ' The numeric count is used as a boolean, so any nonzero value enters. The active
                ' block, the page-jump check and the update of the remembered code all run only
                ' inside this branch.
                If locVlrTotalCargo Then
                    ' When either separation option is on, the count is reduced in place by the
                    ' demitidos count only. For example, 12 in the group with 3 demitidos prints
                    ' "Total Ativos" 9, and the general total later adds the 3 back.
                    If chkSepararDemitidos.Value = 1 Or chkSepararAfastados.Value = 1 Then
                        locVlrTotalCargo = locVlrTotalCargo - locVlrTotalCargoD
                        ' The "@@@@" character mask pads the count to four characters, so the
                        ' "Quantidade" figures line up across the blocks.
                        ImprimeLinhaDetalhe(String6(61, " ") & "Total Ativos.......... Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
                    Else
                        ImprimeLinhaDetalhe(String6(61, " ") & "Total.......... Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
                    End If
                    ' A page jump is flagged only when lotação breaks are on and the matching
                    ' cargo or vínculo break is on. The nrNivel condition is then tested against
                    ' the selection's rules.
                    If dadosSelecaoFuncionario.inOpcaoQuebraLotacao Then
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' For example, nrNivel 2 with nrNivelSaltoPagina 3 passes (2 <= 3),
                            ' and so does any level when inCargoSaltaPagina is set. The flag is
                            ' not raised if glbSaltouPagina shows a jump has already happened.
                            ' This method only sets locSaltarDePagina; it does not act on it.
                            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                                locSaltarDePagina = -1
                            End If
                        Else
                            If dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
                                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inVinculoSaltaPagina) And Not glbSaltouPagina Then
                                    locSaltarDePagina = -1
                                End If
                            End If
                        End If
                    End If
                    ' The remembered code changes only here, inside the nonzero-count branch. When
                    ' locVlrTotalCargo is 0, the old code stays, and the next call compares
                    ' against it again.
                    loccdCargoVinculoAnterior = CargoLido
                    ' Rebuilds the classified verba list for the active staff. The size check and
                    ' the listing loop that follow both read locVerbasQuebraClass after this call.
                    Call ClassificaArrayVerbaCargoNovo()

                    ' Index 0 is never listed because every loop below starts at 1. If UBound is
                    ' 0, nothing was classified and the whole active listing, summary and
                    ' formadora rows are skipped.
                    If UBound6(locVerbasQuebraClass, 1) > 0 Then
                        ' Both choices are six characters ("Compl." or six spaces), so
                        ' LocTipoValor lands in the same column whether or not the complement
                        ' column is shown.
                        If chkListarComplemento.Value = 1 Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        ' The header is placed twice, at position 1 and at position 68, each 65
                        ' wide. This matches the two entries printed side by side on every detail
                        ' line.
                        Call supMontaLinha(locLinha, "     Cód. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    Cód. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                        ' Each classified element holds two entries. campo1 to campo6 fill the
                        ' left half (positions 1 to 54), and campo7 to campo12 fill the right half
                        ' (positions 67 to 123).
                        For inx = 1 To UBound6(locVerbasQuebraClass, 1)
                            ' The left half is filled only when its value field campo4 is not
                            ' blank. campo2 is the 4-wide group code, campo1 the code, campo5 a
                            ' 1-wide field and campo3 a 22-wide description.
                            If Trim(locVerbasQuebraClass(inx).campo4) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo2, 4, "E", 1)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo5, 1, "D", 11)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo3, 22, "E", 13)
                                ' The complement value (campo6) goes at position 36, width 13,
                                ' only when the complement option is ticked, matching the "Compl."
                                ' header text.
                                If chkListarComplemento.Value = 1 Then
                                    ' Negative complements are multiplied by -1 before formatting,
                                    ' so only the magnitude prints. For example, campo6 "-45.10"
                                    ' has Val < 0 and is printed as 45.10.
                                    If Val(locVerbasQuebraClass(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                End If
                                ' The value column uses position 54 and width 12 here and in the
                                ' afastados block. The other blocks use 56 and 10, and both pairs
                                ' sum to 66. As with the complement, a negative campo4 is printed
                                ' without its sign.
                                If Val(locVerbasQuebraClass(inx).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo4 * -1, 2), 12, "D", 54)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(inx).campo4), 2), 12, "D", 54)
                                End If
                            End If
                            If Mid(locVerbasQuebraClass(inx).campo8, 1, 1) = "FORM" Then
                                ImprimeLinhaDetalhe(locLinha, "")
                                Exit For
                            End If
                            ' The right half is filled from campo7 to campo12 only when its value
                            ' campo10 is not blank, using the same layout shifted to positions 67,
                            ' 72, 79, 103 and 123.
                            If Trim(locVerbasQuebraClass(inx).campo10) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo8, 4, "E", 67)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo7, 4, "D", 72)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo9, 22, "E", 79)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                End If
                                ' campo10 is compared as a number here, with no Val call. The
                                ' magnitude is printed at position 123, width 10.
                                If locVerbasQuebraClass(inx).campo10 < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo10 * -1, 2), 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(inx).campo10), 2), 10, "D", 123)
                                End If
                            End If
                            ' One printed line is produced per classified element, covering both
                            ' halves.
                            ImprimeLinhaDetalhe(locLinha, "")
                        Next
                        ' The summary line is built when any of the five totals is nonzero:
                        ' proventos, vantagens, descontos, líquido and the formadora value in
                        ' Valor(1). Each amount goes 14 wide after its label.
                        If locLiquidoQuebra(1).valor1 <> 0 Or locLiquidoQuebra(1).valor2 <> 0 Or locLiquidoQuebra(1).valor3 <> 0 Or locLiquidoQuebra(1).valor4 <> 0 Or locLiquidoQuebra(1).Valor(1) <> 0 Then
                            Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
                            Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 39)
                            Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 66)
                            Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 91)
                            Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).Valor(1), 2), "#,###,##0.00", 0, 0), 14, "D", 118)
                        End If
                        ' This "<N>" print tests only valor1 to valor4. A group whose only nonzero
                        ' total is the formadora value does not pass this test.
                        If locLiquidoQuebra(1).valor1 <> 0 Or locLiquidoQuebra(1).valor2 <> 0 Or locLiquidoQuebra(1).valor3 <> 0 Or locLiquidoQuebra(1).valor4 <> 0 Then
                            ImprimeLinhaDetalhe(locLinha, "<N>")
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                        ' Both markers are cleared so the first filled row of the formadora
                        ' listing gets its group codes.
                        bCpoControleF1.Value = ""
                        bCpoControleF2.Value = ""
                        ' The formadora rows come from locTotCargoF with the same two-half layout.
                        ' Here the complement column is printed whether or not the complement
                        ' option is ticked, and the value uses position 56, width 10.
                        If chkFormadora.Value = 1 Then
                            ImprimeLinhaDetalhe(locLinha, "")
                            For inx = 1 To UBound6(locTotCargoF, 1)
                                If Trim(locTotCargoF(inx).campo4) <> "" Then
                                    ' The group code campo2 is written only on the first row with
                                    ' a value. Later rows leave that position as supMontaLinha
                                    ' left it.
                                    If Trim(bCpoControleF1.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo2, 4, "E", 1)
                                        bCpoControleF1.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo1, 4, "D", 6)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo3, 22, "E", 13)
                                    ' Negative formadora complements are printed as magnitudes.
                                    ' For example, -10.00 prints as 10.00.
                                    If Val(locTotCargoF(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                    If Val(locTotCargoF(inx).campo4) < 0 Then
                                        ' Unlike the main listing, the sign flip here is applied
                                        ' to funFormataValor's result rather than to the raw
                                        ' field.
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo4, 2) * -1, 10, "D", 56)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo4, 2)), 10, "D", 56)
                                    End If
                                End If
                                If Trim(locTotCargoF(inx).campo10) <> "" Then
                                    ' The right-half group code campo8 follows the same print-once
                                    ' rule, using the second marker.
                                    If Trim(bCpoControleF2.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo8, 4, "E", 67)
                                        bCpoControleF2.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo7, 4, "D", 72)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo9, 22, "E", 79)
                                    If Val(locTotCargoF(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                    If locTotCargoF(inx).campo10 < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo10, 2) * -1, 10, "D", 123)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo10, 2)), 10, "D", 123)
                                    End If
                                End If
                                ' Each formadora element produces one line.
                                ImprimeLinhaDetalhe(locLinha, "")
                            Next
                        End If
                    End If
                End If
                ' The afastados block does not depend on the active block having run, because it
                ' sits outside the nonzero-count test. It needs the option ticked and a non-empty
                ' list from ClassificaArrayVerbaCargoANovo.
                If chkSepararAfastados.Value = 1 Then
                    Call ClassificaArrayVerbaCargoANovo()
                    If UBound6(locVerbasQuebraClass, 1) > 0 Then
                        ImprimeLinhaDetalhe("", "")
                        ' The heading shows locVlrTotalCargoA, the afastados count, padded to four
                        ' characters like the other totals.
                        ImprimeLinhaDetalhe(String6(61, " ") & "Total Afastados.......... Quantidade ==> " & Format6(locVlrTotalCargoA, "@@@@", 0, 0), "<N>")
                        If chkListarComplemento.Value = 1 Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        Call supMontaLinha(locLinha, "     Cód. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    Cód. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                        ' The listing repeats the active-staff layout on the afastados
                        ' classification, including the 54/12 value column.
                        For inx = 1 To UBound6(locVerbasQuebraClass, 1)
                            If Trim(locVerbasQuebraClass(inx).campo4) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo2, 4, "E", 1)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo5, 1, "D", 11)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo3, 22, "E", 13)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                End If
                                If Val(locVerbasQuebraClass(inx).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo4, 2) * -1, 12, "D", 54)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo4, 2)), 12, "D", 54)
                                End If
                            End If
                            If Mid(locVerbasQuebraClass(inx).campo8, 1, 1) = "FORM" Then
                                ImprimeLinhaDetalhe(locLinha, "")
                                Exit For
                            End If
                            If Trim(locVerbasQuebraClass(inx).campo10) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo8, 4, "E", 67)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo7, 4, "D", 72)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo9, 22, "E", 79)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                End If
                                If locVerbasQuebraClass(inx).campo10 < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo10, 2) * -1, 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo10, 2)), 10, "D", 123)
                                End If
                            End If
                            ImprimeLinhaDetalhe(locLinha, "")
                        Next
                        ' The summary uses the afastados liquid totals in locLiquidoQuebraA, with
                        ' the same five-value test as the active block.
                        If locLiquidoQuebraA(1).valor1 <> 0 Or locLiquidoQuebraA(1).valor2 <> 0 Or locLiquidoQuebraA(1).valor3 <> 0 Or locLiquidoQuebraA(1).valor4 <> 0 Or locLiquidoQuebraA(1).Valor(1) <> 0 Then
                            Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraA(1).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
                            Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraA(1).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 39)
                            Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraA(1).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 66)
                            Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraA(1).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 91)
                            Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraA(1).Valor(1), 2), "#,###,##0.00", 0, 0), 14, "D", 118)
                        End If
                        If locLiquidoQuebraA(1).valor1 <> 0 Or locLiquidoQuebraA(1).valor2 <> 0 Or locLiquidoQuebraA(1).valor3 <> 0 Or locLiquidoQuebraA(1).valor4 <> 0 Then
                            ImprimeLinhaDetalhe(locLinha, "<N>")
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                        bCpoControleF1.Value = ""
                        bCpoControleF2.Value = ""
                        ' The formadora rows again come from locTotCargoF, the same array listed
                        ' in every block.
                        If chkFormadora.Value = 1 Then
                            ImprimeLinhaDetalhe(locLinha, "")
                            For inx = 1 To UBound6(locTotCargoF, 1)
                                If Trim(locTotCargoF(inx).campo4) <> "" Then
                                    If Trim(bCpoControleF1.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo2, 4, "E", 1)
                                        bCpoControleF1.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo1, 4, "D", 6)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo3, 22, "E", 13)
                                    If Val(locTotCargoF(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                    If Val(locTotCargoF(inx).campo4) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo4, 2) * -1, 10, "D", 56)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo4, 2)), 10, "D", 56)
                                    End If
                                End If
                                If Trim(locTotCargoF(inx).campo10) <> "" Then
                                    If Trim(bCpoControleF2.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo8, 4, "E", 67)
                                        bCpoControleF2.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo7, 4, "D", 72)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo9, 22, "E", 79)
                                    If Val(locTotCargoF(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                    If locTotCargoF(inx).campo10 < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo10, 2) * -1, 10, "D", 123)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo10, 2)), 10, "D", 123)
                                    End If
                                End If
                                ImprimeLinhaDetalhe(locLinha, "")
                            Next
                        End If
                    End If
                End If
                ' In the demitidos block, the heading and column header print only when
                ' ClassificaArrayVerbaCargoDNovo yields entries. The loop, summary and formadora
                ' rows sit outside that check. With an empty list the loop runs zero times, but
                ' the summary still follows its own tests.
                If chkSepararDemitidos.Value = 1 Then
                    Call ClassificaArrayVerbaCargoDNovo()
                    If UBound6(locVerbasQuebraClass, 1) > 0 Then
                        ImprimeLinhaDetalhe("", "")
                        ' The demitidos count printed here is the one subtracted from the active
                        ' count earlier. It is added back in the general total.
                        ImprimeLinhaDetalhe(String6(61, " ") & "Total Demitidos.......... Quantidade ==> " & Format6(locVlrTotalCargoD, "@@@@", 0, 0), "<N>")
                        If chkListarComplemento.Value = 1 Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        Call supMontaLinha(locLinha, "     Cód. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    Cód. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                    End If
                    ' From here on, the left value column uses position 56 and width 10.
                    For inx = 1 To UBound6(locVerbasQuebraClass, 1)
                        If Trim(locVerbasQuebraClass(inx).campo4) <> "" Then
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo2, 4, "E", 1)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo1, 4, "D", 6)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo5, 1, "D", 11)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo3, 22, "E", 13)
                            If chkListarComplemento.Value = 1 Then
                                If Val(locVerbasQuebraClass(inx).campo6) < 0 Then
                                    Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                Else
                                    Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                End If
                            End If
                            If Val(locVerbasQuebraClass(inx).campo4) < 0 Then
                                Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo4, 2) * -1, 10, "D", 56)
                            Else
                                Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo4, 2)), 10, "D", 56)
                            End If
                        End If
                        If Mid(locVerbasQuebraClass(inx).campo8, 1, 1) = "FORM" Then
                            ImprimeLinhaDetalhe(locLinha, "")
                            Exit For
                        End If
                        If Trim(locVerbasQuebraClass(inx).campo10) <> "" Then
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo8, 4, "E", 67)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo7, 4, "D", 72)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo9, 22, "E", 79)
                            If chkListarComplemento.Value = 1 Then
                                If Val(locVerbasQuebraClass(inx).campo12) < 0 Then
                                    Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                Else
                                    Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                End If
                            End If
                            If locVerbasQuebraClass(inx).campo10 < 0 Then
                                Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo10, 2) * -1, 10, "D", 123)
                            Else
                                Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo10, 2)), 10, "D", 123)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                    ' The summary uses the demitidos liquid totals in locLiquidoQuebraD. These are
                    ' cleared later only if the general total runs.
                    If locLiquidoQuebraD(1).valor1 <> 0 Or locLiquidoQuebraD(1).valor2 <> 0 Or locLiquidoQuebraD(1).valor3 <> 0 Or locLiquidoQuebraD(1).valor4 <> 0 Or locLiquidoQuebraD(1).Valor(1) <> 0 Then
                        Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraD(1).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
                        Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraD(1).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 39)
                        Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraD(1).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 66)
                        Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraD(1).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 91)
                        Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraD(1).Valor(1), 2), "#,###,##0.00", 0, 0), 14, "D", 118)
                    End If
                    If locLiquidoQuebraD(1).valor1 <> 0 Or locLiquidoQuebraD(1).valor2 <> 0 Or locLiquidoQuebraD(1).valor3 <> 0 Or locLiquidoQuebraD(1).valor4 <> 0 Then
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                    bCpoControleF1.Value = ""
                    bCpoControleF2.Value = ""
                    ' The formadora listing for demitidos follows the same rules as the earlier
                    ' blocks.
                    If chkFormadora.Value = 1 Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        For inx = 1 To UBound6(locTotCargoF, 1)
                            If Trim(locTotCargoF(inx).campo4) <> "" Then
                                If Trim(bCpoControleF1.Value) = "" Then
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo2, 4, "E", 1)
                                    bCpoControleF1.Value = "F"
                                End If
                                Call supMontaLinha(locLinha, locTotCargoF(inx).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locTotCargoF(inx).campo3, 22, "E", 13)
                                If Val(locTotCargoF(inx).campo6) < 0 Then
                                    Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                Else
                                    Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                End If
                                If Val(locTotCargoF(inx).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo4, 2) * -1, 10, "D", 56)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo4, 2)), 10, "D", 56)
                                End If
                            End If
                            If Trim(locTotCargoF(inx).campo10) <> "" Then
                                If Trim(bCpoControleF2.Value) = "" Then
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo8, 4, "E", 67)
                                    bCpoControleF2.Value = "F"
                                End If
                                Call supMontaLinha(locLinha, locTotCargoF(inx).campo7, 4, "D", 72)
                                Call supMontaLinha(locLinha, locTotCargoF(inx).campo9, 22, "E", 79)
                                If Val(locTotCargoF(inx).campo12) < 0 Then
                                    Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                Else
                                    Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                End If
                                If locTotCargoF(inx).campo10 < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo10, 2) * -1, 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo10, 2)), 10, "D", 123)
                                End If
                            End If
                            ImprimeLinhaDetalhe(locLinha, "")
                        Next
                    End If

                    ' By De Morgan, the condition means the box is ticked and locTpCalculo is not
                    ' 6. For example, locTpCalculo 6 skips this block even with the box ticked.
                    ' Because it is nested in the demitidos block, chkSepararDemitidos must also
                    ' be 1.
                    If Not (chkConsiderarConselhoTutelar.Value <> 1 Or locTpCalculo = 6) Then
                        ' Rebuilds locVerbasQuebraClass for the conselho tutelar entries. This
                        ' replaces the demitidos list, which was already printed.
                        Call ClassificaArrayVerbaCargoConselTutelarNovo()
                        If UBound6(locVerbasQuebraClass, 1) > 0 Then
                            ImprimeLinhaDetalhe("", "")
                            ' The heading shows locVlrTotalCargoConselTutelar as its quantity.
                            ImprimeLinhaDetalhe(String6(61, " ") & "Total 13º Salário Conselheiro Tutelar Quantidade ==> " & Format6(locVlrTotalCargoConselTutelar, "@@@@", 0, 0), "<N>")
                            If chkListarComplemento.Value = 1 Then
                                glbItemSelect = "Compl."
                            Else
                                glbItemSelect = "      "
                            End If
                            Call supMontaLinha(locLinha, "     Cód. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                            Call supMontaLinha(locLinha, "    Cód. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                            ImprimeLinhaDetalhe(locLinha, "<N>")
                        End If

                        ' The listing repeats the demitidos layout. When the classification is
                        ' empty, the loop does not run but the summary tests below still apply.
                        For inx = 1 To UBound6(locVerbasQuebraClass, 1)
                            If Trim(locVerbasQuebraClass(inx).campo4) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo2, 4, "E", 1)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo5, 1, "D", 11)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo3, 22, "E", 13)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                End If
                                If Val(locVerbasQuebraClass(inx).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo4, 2) * -1, 10, "D", 56)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo4, 2)), 10, "D", 56)
                                End If
                            End If
                            If Mid(locVerbasQuebraClass(inx).campo8, 1, 1) = "FORM" Then
                                ImprimeLinhaDetalhe(locLinha, "")
                                Exit For
                            End If
                            If Trim(locVerbasQuebraClass(inx).campo10) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo8, 4, "E", 67)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo7, 4, "D", 72)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo9, 22, "E", 79)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                End If
                                If locVerbasQuebraClass(inx).campo10 < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo10, 2) * -1, 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo10, 2)), 10, "D", 123)
                                End If
                            End If
                            ImprimeLinhaDetalhe(locLinha, "")
                        Next
                        ' The summary uses locLiquidoQuebraCT, with the same five-value build test
                        ' and four-value print test.
                        If locLiquidoQuebraCT(1).valor1 <> 0 Or locLiquidoQuebraCT(1).valor2 <> 0 Or locLiquidoQuebraCT(1).valor3 <> 0 Or locLiquidoQuebraCT(1).valor4 <> 0 Or locLiquidoQuebraCT(1).Valor(1) <> 0 Then
                            Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraCT(1).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
                            Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraCT(1).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 39)
                            Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraCT(1).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 66)
                            Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraCT(1).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 91)
                            Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                            Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebraCT(1).Valor(1), 2), "#,###,##0.00", 0, 0), 14, "D", 118)
                        End If
                        If locLiquidoQuebraCT(1).valor1 <> 0 Or locLiquidoQuebraCT(1).valor2 <> 0 Or locLiquidoQuebraCT(1).valor3 <> 0 Or locLiquidoQuebraCT(1).valor4 <> 0 Then
                            ImprimeLinhaDetalhe(locLinha, "<N>")
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                        bCpoControleF1.Value = ""
                        bCpoControleF2.Value = ""
                        ' The formadora rows come from the same locTotCargoF as every other block.
                        If chkFormadora.Value = 1 Then
                            ImprimeLinhaDetalhe(locLinha, "")
                            For inx = 1 To UBound6(locTotCargoF, 1)
                                If Trim(locTotCargoF(inx).campo4) <> "" Then
                                    If Trim(bCpoControleF1.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo2, 4, "E", 1)
                                        bCpoControleF1.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo1, 4, "D", 6)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo3, 22, "E", 13)
                                    If Val(locTotCargoF(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                    If Val(locTotCargoF(inx).campo4) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo4, 2) * -1, 10, "D", 56)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo4, 2)), 10, "D", 56)
                                    End If
                                End If
                                If Trim(locTotCargoF(inx).campo10) <> "" Then
                                    If Trim(bCpoControleF2.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo8, 4, "E", 67)
                                        bCpoControleF2.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo7, 4, "D", 72)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo9, 22, "E", 79)
                                    If Val(locTotCargoF(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locTotCargoF(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                    If locTotCargoF(inx).campo10 < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo10, 2) * -1, 10, "D", 123)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo10, 2)), 10, "D", 123)
                                    End If
                                End If
                                ImprimeLinhaDetalhe(locLinha, "")
                            Next
                        End If
                    End If
                End If
                ' The checkbox values are combined with a bitwise Or, so the general total is
                ' considered when either separation option is nonzero.
                If chkSepararAfastados.Value Or chkSepararDemitidos.Value Then
                    ' The general total runs only if there are demitidos or afastados. For
                    ' example, D = 0 and A = 0 skips it, because it would repeat the active total.
                    If Not (locVlrTotalCargoD = 0 And locVlrTotalCargoA = 0) Then
                        ' AcumulaQuebraGeral is called first, then ClassificaArrayVerbaCargoNovo
                        ' rebuilds locVerbasQuebraClass, which the listing below reads.
                        Call AcumulaQuebraGeral()
                        Call ClassificaArrayVerbaCargoNovo()
                        ImprimeLinhaDetalhe(locLinha, "")
                        ' The total adds the three counts. For example, the active count of 9 (12
                        ' minus 3, after the earlier subtraction), plus 3 demitidos, plus 2
                        ' afastados, prints 14.
                        ImprimeLinhaDetalhe(String6(61, " ") & "Total Geral.......... Quantidade ==> " & Format6(locVlrTotalCargo + locVlrTotalCargoD + locVlrTotalCargoA, "@@@@", 0, 0), "<N>")
                        If chkListarComplemento.Value = 1 Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        Call supMontaLinha(locLinha, "     Cód. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    Cód. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                        ' The demitidos count is cleared right after it is printed in the heading.
                        ' The final reset at the end clears it again in every case.
                        locVlrTotalCargoD = 0
                        ' The listing uses the demitidos layout (value column 56/10) on the
                        ' rebuilt classification.
                        For inx = 1 To UBound6(locVerbasQuebraClass, 1)
                            If Trim(locVerbasQuebraClass(inx).campo4) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo2, 4, "E", 1)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo5, 1, "D", 11)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo3, 22, "E", 13)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo6) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo6, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    End If
                                End If
                                If Val(locVerbasQuebraClass(inx).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo4, 2) * -1, 10, "D", 56)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo4, 2)), 10, "D", 56)
                                End If
                            End If
                            If Mid(locVerbasQuebraClass(inx).campo8, 1, 1) = "FORM" Then
                                ImprimeLinhaDetalhe(locLinha, "")
                                Exit For
                            End If
                            If Trim(locVerbasQuebraClass(inx).campo10) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo8, 4, "E", 67)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo7, 4, "D", 72)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(inx).campo9, 22, "E", 79)
                                If chkListarComplemento.Value = 1 Then
                                    If Val(locVerbasQuebraClass(inx).campo12) < 0 Then
                                        Call supMontaLinha(locLinha, Format6((funFormataValor(locVerbasQuebraClass(inx).campo12, 2) * -1), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locVerbasQuebraClass(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    End If
                                End If
                                If locVerbasQuebraClass(inx).campo10 < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(locVerbasQuebraClass(inx).campo10, 2) * -1, 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, CDbl(funFormataValor(locVerbasQuebraClass(inx).campo10, 2)), 10, "D", 123)
                                End If
                            End If
                            ImprimeLinhaDetalhe(locLinha, "")
                        Next
                        ' This summary is printed with no nonzero test. Each amount sums the
                        ' active, demitidos and afastados totals. For example, proventos of 1000 +
                        ' 200 + 50 print as 1250.
                        Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor1 + locLiquidoQuebraD(1).valor1 + locLiquidoQuebraA(1).valor1, 2), "#,###,##0.00", 0, 0), 14, "D", 12)
                        Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor2 + locLiquidoQuebraD(1).valor2 + locLiquidoQuebraA(1).valor2, 2), "#,###,##0.00", 0, 0), 14, "D", 39)
                        Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor3 + locLiquidoQuebraD(1).valor3 + locLiquidoQuebraA(1).valor3, 2), "#,###,##0.00", 0, 0), 14, "D", 66)
                        Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).valor4 + locLiquidoQuebraD(1).valor4 + locLiquidoQuebraA(1).valor4, 2), "#,###,##0.00", 0, 0), 14, "D", 91)
                        Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                        Call supMontaLinha(locLinha, Format6(funFormataValor(locLiquidoQuebra(1).Valor(1) + locLiquidoQuebraD(1).Valor(1) + locLiquidoQuebraA(1).Valor(1), 2), "#,###,##0.00", 0, 0), 14, "D", 118)
                        ' The combined summary is printed once, with "<N>".
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                        bCpoControleF1.Value = ""
                        bCpoControleF2.Value = ""
                        If chkFormadora.Value = 1 Then
                            ImprimeLinhaDetalhe(locLinha, "")
                            For inx = 1 To UBound6(locTotCargoF, 1)
                                If Trim(locTotCargoF(inx).campo4) <> "" Then
                                    If Trim(bCpoControleF1.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo2, 4, "E", 1)
                                        bCpoControleF1.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo1, 4, "D", 6)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo3, 22, "E", 13)
                                    ' Here the complement value is formatted straight from campo6,
                                    ' with no negative check, so a negative figure keeps its sign.
                                    Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo6, 2)), "#,###,##0.00", 0, 0), 13, "D", 36)
                                    If Val(locTotCargoF(inx).campo4) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo4, 2) * -1, 10, "D", 56)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo4, 2)), 10, "D", 56)
                                    End If
                                End If
                                If Trim(locTotCargoF(inx).campo10) <> "" Then
                                    If Trim(bCpoControleF2.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(inx).campo8, 4, "E", 67)
                                        bCpoControleF2.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo7, 4, "D", 72)
                                    Call supMontaLinha(locLinha, locTotCargoF(inx).campo9, 22, "E", 79)
                                    ' The right-half complement is also formatted directly, while
                                    ' the value column at position 123 still prints magnitudes.
                                    Call supMontaLinha(locLinha, Format6(CDbl(funFormataValor(locTotCargoF(inx).campo12, 2)), "#,###,##0.00", 0, 0), 13, "D", 103)
                                    If locTotCargoF(inx).campo10 < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(locTotCargoF(inx).campo10, 2) * -1, 10, "D", 123)
                                    Else
                                        Call supMontaLinha(locLinha, CDbl(funFormataValor(locTotCargoF(inx).campo10, 2)), 10, "D", 123)
                                    End If
                                End If
                                ImprimeLinhaDetalhe(locLinha, "")
                            Next
                        End If
                        ' The demitidos liquid totals are cleared here, inside the general-total
                        ' branch, after their last use in the combined summary.
                        locLiquidoQuebraD(1).valor1 = 0
                        locLiquidoQuebraD(1).valor2 = 0
                        locLiquidoQuebraD(1).valor3 = 0
                        locLiquidoQuebraD(1).valor4 = 0
                        locLiquidoQuebraD(1).Valor(1) = 0
                        ' The situation history is listed only when locHistoricoDatasQuebra has an
                        ' upper bound above 0.
                        If UBound6(locHistoricoDatasQuebra, 1) > 0 Then
                            ImprimeLinhaDetalhe(locLinha, "")
                            ' This loop starts at index 0, unlike the verba loops, so the first
                            ' history element is included.
                            For inx = 0 To UBound6(locHistoricoDatasQuebra, 1)
                                ' Only entries with a positive quantity in campo1 are printed.
                                ' Entries that are blank or zero are skipped without a line.
                                If Val(locHistoricoDatasQuebra(inx).campo1) > 0 Then
                                    ' The "Situação"/"Quant." header is printed before the first
                                    ' qualifying entry only, using imprimiu_historico as the
                                    ' guard.
                                    If Not imprimiu_historico Then
                                        Call supMontaLinha(locLinha, "Situação", 20, "E", 1)
                                        Call supMontaLinha(locLinha, "Quant.", 6, "E", 44)
                                        ImprimeLinhaDetalhe(locLinha, "<N>")
                                        imprimiu_historico = True
                                    End If
                                    ' The line holds campo2 at position 1 (20 wide), campo3 at 22
                                    ' (2 wide), campo4 at 25 (20 wide) and the quantity campo1 at
                                    ' 46 (4 wide).
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(inx).campo2, 20, "E", 1)
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(inx).campo3, 2, "E", 22)
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(inx).campo4, 20, "E", 25)
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(inx).campo1, 4, "D", 46)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                End If
                            Next
                            ' ReDim without Preserve discards the entries just printed and leaves
                            ' indices 0 to 13, so the next group starts with an empty history.
                            ReDim locHistoricoDatasQuebra(13)
                        End If
                    End If
                End If
                ' Chr(12) is the form-feed character, so a page break follows the totals when the
                ' break option and its page-jump option are both set.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inCargoSaltaPagina Then
                    ImprimeLinhaDetalhe(Chr(12), "")
                End If
                ' This test is independent of the cargo test. If cargo and vínculo both have break
                ' and page-jump set, two form feeds are printed.
                If dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inVinculoSaltaPagina Then
                    ImprimeLinhaDetalhe(Chr(12), "")
                End If
            End If
            ' The per-group verba accumulators are rebuilt with bounds 0 and LocTotalVerbas. This
            ' runs on every code change, even when the count test skipped all printing.
            Redim6(locVerbasQuebra, 0, LocTotalVerbas)
            Redim6(locVerbasQuebraD, 0, LocTotalVerbas)
            Redim6(locVerbasQuebraA, 0, LocTotalVerbas)
            ' The active liquid totals are cleared here. locLiquidoQuebraD was cleared earlier,
            ' and only when the general total ran.
            locLiquidoQuebra(1).valor1 = 0
            locLiquidoQuebra(1).valor2 = 0
            locLiquidoQuebra(1).valor3 = 0
            locLiquidoQuebra(1).valor4 = 0
            locLiquidoQuebra(1).Valor(1) = 0
            ' All three counts return to 0, so the next group's totals and quantities start fresh.
            locVlrTotalCargoA = 0
            locVlrTotalCargoD = 0
            locVlrTotalCargo = 0
        End If
    End Sub

End Class
