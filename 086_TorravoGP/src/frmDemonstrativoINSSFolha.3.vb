' Handles the control breaks of a report totalled on several nested levels, and looks up a bank
' agency name. Analisar_Quebra_De_Nivel compares the level of the record just read with the open
' level. It then opens a deeper level, closes a sibling group when cdLotacao changes, or closes
' every level from the open one up to the level read. Closing a level adds its counters and its
' verba rows into the parent slot, prints it and resets it. The work is shared through
' locIndNivel, locTabNiveis and the per-level verba arrays, which the rest of the form fills
' between calls, and snpControleQuebra must already hold the current record before each call.
' BuscaAgencia reads an agency name from the company database by bank and agency number.
Imports VB = VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.ModSUASC
Imports GP.modComum
Imports GP.rlDemonstrativoINSSFolha

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

#Region "Variaveis Locais"
#End Region

#Region "Rotinas"

#End Region

    ''' <summary>
    ''' Moves the level stack to match NivelLido. It takes one of three paths, chosen by comparing
    ''' it with locTabNiveis(locIndNivel).Nivel: deeper, same, or shallower. Only the same and
    ''' shallower paths fold totals upward and print anything. Folding always targets the slot one
    ''' index lower, so the running totals of a group end up in every enclosing level before that
    ''' group's slot is reset.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim iC As Short
        Dim iJ As Short

        ' A deeper record only pushes a fresh slot; nothing is printed or rolled up, because the
        ' enclosing group is still open.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            ' The new slot is cleared with 0 before anything is added to it, so totals left from
            ' an earlier group at this index do not leak in.
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        Else
            ' At the same level, a break happens only when the cdLotacao of the current record
            ' differs from the one stored in the open slot; if it matches, the record keeps
            ' accumulating and the method returns without changes.
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                    ' Writes into slot locIndNivel - 1, so this path expects a parent slot to
                    ' exist below the open one. Every counter and value field is added, never
                    ' overwritten, so the parent gathers the sum of all its closed children.
                    locTabNiveis(locIndNivel - 1).Valor(1) += locTabNiveis(locIndNivel).Valor(1)
                    locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                    locTabNiveis(locIndNivel - 1).qtde1 += locTabNiveis(locIndNivel).qtde1
                    locTabNiveis(locIndNivel - 1).valor1 += locTabNiveis(locIndNivel).valor1
                    locTabNiveis(locIndNivel - 1).valor2 += locTabNiveis(locIndNivel).valor2
                    locTabNiveis(locIndNivel - 1).valor3 += locTabNiveis(locIndNivel).valor3
                    locTabNiveis(locIndNivel - 1).valor4 += locTabNiveis(locIndNivel).valor4

                    ' Each verba array is walked from row 1 to its first-dimension upper bound,
                    ' and a row counts only when cdverba > 0. For such a row, code, description,
                    ' type and quantity are copied into the parent's row at the same position.
                    ' Values, complements and both corrections are added, so two children with
                    ' vlVerba 100 and 50 in row 3 leave 150 in the parent's row 3.
                    For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAt, 1)
                        If LocVerbasNivelAt(iJ, locIndNivel).cdverba > 0 Then
                            LocVerbasNivelAt(iJ, locIndNivel - 1).cdverba = LocVerbasNivelAt(iJ, locIndNivel).cdverba
                            ' The description carried upward is cut to its first 22 characters.
                            LocVerbasNivelAt(iJ, locIndNivel - 1).dsVerba = Strings.Left(LocVerbasNivelAt(iJ, locIndNivel).dsVerba, 22)
                            LocVerbasNivelAt(iJ, locIndNivel - 1).tpVerba = LocVerbasNivelAt(iJ, locIndNivel).tpVerba
                            LocVerbasNivelAt(iJ, locIndNivel - 1).qtVerba = LocVerbasNivelAt(iJ, locIndNivel).qtVerba
                            LocVerbasNivelAt(iJ, locIndNivel - 1).vlVerba += LocVerbasNivelAt(iJ, locIndNivel).vlVerba
                            LocVerbasNivelAt(iJ, locIndNivel - 1).vlComplementoNr += LocVerbasNivelAt(iJ, locIndNivel).vlComplementoNr
                            LocVerbasNivelAt(iJ, locIndNivel - 1).vlRetificacao(1) += LocVerbasNivelAt(iJ, locIndNivel).vlRetificacao(1)
                            LocVerbasNivelAt(iJ, locIndNivel - 1).vlRetificacao(2) += LocVerbasNivelAt(iJ, locIndNivel).vlRetificacao(2)
                        End If
                    Next iJ
                    ' Same merge as above, applied to the Ap array; each of the three arrays is
                    ' folded in its own loop.
                    For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAp, 1)
                        If LocVerbasNivelAp(iJ, locIndNivel).cdverba > 0 Then
                            LocVerbasNivelAp(iJ, locIndNivel - 1).cdverba = LocVerbasNivelAp(iJ, locIndNivel).cdverba
                            LocVerbasNivelAp(iJ, locIndNivel - 1).dsVerba = Strings.Left(LocVerbasNivelAp(iJ, locIndNivel).dsVerba, 22)
                            LocVerbasNivelAp(iJ, locIndNivel - 1).tpVerba = LocVerbasNivelAp(iJ, locIndNivel).tpVerba
                            LocVerbasNivelAp(iJ, locIndNivel - 1).qtVerba = LocVerbasNivelAp(iJ, locIndNivel).qtVerba
                            LocVerbasNivelAp(iJ, locIndNivel - 1).vlVerba += LocVerbasNivelAp(iJ, locIndNivel).vlVerba
                            LocVerbasNivelAp(iJ, locIndNivel - 1).vlComplementoNr += LocVerbasNivelAp(iJ, locIndNivel).vlComplementoNr
                            LocVerbasNivelAp(iJ, locIndNivel - 1).vlRetificacao(1) += LocVerbasNivelAp(iJ, locIndNivel).vlRetificacao(1)
                            LocVerbasNivelAp(iJ, locIndNivel - 1).vlRetificacao(2) += LocVerbasNivelAp(iJ, locIndNivel).vlRetificacao(2)
                        End If
                    Next iJ
                    For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelPe, 1)
                        If LocVerbasNivelPe(iJ, locIndNivel).cdverba > 0 Then
                            LocVerbasNivelPe(iJ, locIndNivel - 1).cdverba = LocVerbasNivelPe(iJ, locIndNivel).cdverba
                            LocVerbasNivelPe(iJ, locIndNivel - 1).dsVerba = Strings.Left(LocVerbasNivelPe(iJ, locIndNivel).dsVerba, 22)
                            LocVerbasNivelPe(iJ, locIndNivel - 1).tpVerba = LocVerbasNivelPe(iJ, locIndNivel).tpVerba
                            LocVerbasNivelPe(iJ, locIndNivel - 1).qtVerba = LocVerbasNivelPe(iJ, locIndNivel).qtVerba
                            LocVerbasNivelPe(iJ, locIndNivel - 1).vlVerba += LocVerbasNivelPe(iJ, locIndNivel).vlVerba
                            LocVerbasNivelPe(iJ, locIndNivel - 1).vlComplementoNr += LocVerbasNivelPe(iJ, locIndNivel).vlComplementoNr
                            LocVerbasNivelPe(iJ, locIndNivel - 1).vlRetificacao(1) += LocVerbasNivelPe(iJ, locIndNivel).vlRetificacao(1)
                            LocVerbasNivelPe(iJ, locIndNivel - 1).vlRetificacao(2) += LocVerbasNivelPe(iJ, locIndNivel).vlRetificacao(2)
                        End If
                    Next iJ
                    ' The D arrays are folded only when chkSepararDemitidos is checked; when it is
                    ' unchecked they are left untouched at every level.
                    If chkSepararDemitidos.Value = VB.VBRUN.CheckBoxConstants.vbChecked Then
                        ' The loop bound comes from LocVerbasNivelAt rather than
                        ' LocVerbasNivelDAt, so the D array must have at least as many rows as its
                        ' counterpart.
                        For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAt, 1)
                            If LocVerbasNivelDAt(iJ, locIndNivel).cdverba > 0 Then
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).cdverba = LocVerbasNivelDAt(iJ, locIndNivel).cdverba
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).dsVerba = Strings.Left(LocVerbasNivelDAt(iJ, locIndNivel).dsVerba, 22)
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).tpVerba = LocVerbasNivelDAt(iJ, locIndNivel).tpVerba
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).qtVerba = LocVerbasNivelDAt(iJ, locIndNivel).qtVerba
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).vlVerba += LocVerbasNivelDAt(iJ, locIndNivel).vlVerba
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).vlComplementoNr += LocVerbasNivelDAt(iJ, locIndNivel).vlComplementoNr
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).vlRetificacao(1) += LocVerbasNivelDAt(iJ, locIndNivel).vlRetificacao(1)
                                LocVerbasNivelDAt(iJ, locIndNivel - 1).vlRetificacao(2) += LocVerbasNivelDAt(iJ, locIndNivel).vlRetificacao(2)
                            End If
                        Next iJ
                        For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAp, 1)
                            If LocVerbasNivelDAp(iJ, locIndNivel).cdverba > 0 Then
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).cdverba = LocVerbasNivelDAp(iJ, locIndNivel).cdverba
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).dsVerba = Strings.Left(LocVerbasNivelDAp(iJ, locIndNivel).dsVerba, 22)
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).tpVerba = LocVerbasNivelDAp(iJ, locIndNivel).tpVerba
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).qtVerba = LocVerbasNivelDAp(iJ, locIndNivel).qtVerba
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).vlVerba += LocVerbasNivelDAp(iJ, locIndNivel).vlVerba
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).vlComplementoNr += LocVerbasNivelDAp(iJ, locIndNivel).vlComplementoNr
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).vlRetificacao(1) += LocVerbasNivelDAp(iJ, locIndNivel).vlRetificacao(1)
                                LocVerbasNivelDAp(iJ, locIndNivel - 1).vlRetificacao(2) += LocVerbasNivelDAp(iJ, locIndNivel).vlRetificacao(2)
                            End If
                        Next iJ
                        For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelPe, 1)
                            If LocVerbasNivelDPe(iJ, locIndNivel).cdverba > 0 Then
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).cdverba = LocVerbasNivelDPe(iJ, locIndNivel).cdverba
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).dsVerba = Strings.Left(LocVerbasNivelDPe(iJ, locIndNivel).dsVerba, 22)
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).tpVerba = LocVerbasNivelDPe(iJ, locIndNivel).tpVerba
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).vlVerba += LocVerbasNivelDPe(iJ, locIndNivel).vlVerba
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).vlComplementoNr += LocVerbasNivelDPe(iJ, locIndNivel).vlComplementoNr
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).vlRetificacao(1) += LocVerbasNivelDPe(iJ, locIndNivel).vlRetificacao(1)
                                LocVerbasNivelDPe(iJ, locIndNivel - 1).vlRetificacao(2) += LocVerbasNivelDPe(iJ, locIndNivel).vlRetificacao(2)
                            End If
                        Next iJ
                    End If

                    ' Printing comes after the roll-up but before the reset, while the slot still
                    ' holds the closed group's own figures.
                    Imprimir_Totais_Por_Nivel(locIndNivel)
                    ' Reset with 0 and locIndNivel is left unchanged, so the new sibling group
                    ' reuses the same index.
                    Inicializar_Array_De_Niveis(locIndNivel, 0)
                End If
            Else
                ' Closes levels from the open index down to NivelLido, deepest first, so each
                ' child is added to its parent before the parent itself is folded. For example,
                ' with locIndNivel 3 and NivelLido 1: 3 goes into 2, then 2 into 1, then 1 into 0,
                ' and levels 3, 2 and 1 are each printed in that order.
                For iC = locIndNivel To NivelLido Step -1
                    ' Index 0 has no parent, so when NivelLido is 0 the last pass prints level 0
                    ' without rolling it anywhere.
                    If iC > 0 Then
                        locTabNiveis(iC - 1).Valor(1) += locTabNiveis(iC).Valor(1)
                        locTabNiveis(iC - 1).reglidos += locTabNiveis(iC).reglidos
                        locTabNiveis(iC - 1).qtde1 += locTabNiveis(iC).qtde1
                        locTabNiveis(iC - 1).valor1 += locTabNiveis(iC).valor1
                        locTabNiveis(iC - 1).valor2 += locTabNiveis(iC).valor2
                        locTabNiveis(iC - 1).valor3 += locTabNiveis(iC).valor3
                        locTabNiveis(iC - 1).valor4 += locTabNiveis(iC).valor4

                        ' Same per-row merge as in the same-level branch, but indexed by the loop
                        ' counter iC, so every closed level passes its verba rows to the one below
                        ' it.
                        For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAt, 1)
                            If LocVerbasNivelAt(iJ, iC).cdverba > 0 Then
                                LocVerbasNivelAt(iJ, iC - 1).cdverba = LocVerbasNivelAt(iJ, iC).cdverba
                                LocVerbasNivelAt(iJ, iC - 1).dsVerba = Strings.Left(LocVerbasNivelAt(iJ, iC).dsVerba, 22)
                                LocVerbasNivelAt(iJ, iC - 1).tpVerba = LocVerbasNivelAt(iJ, iC).tpVerba
                                LocVerbasNivelAt(iJ, iC - 1).qtVerba = LocVerbasNivelAt(iJ, iC).qtVerba
                                LocVerbasNivelAt(iJ, iC - 1).vlVerba += LocVerbasNivelAt(iJ, iC).vlVerba
                                LocVerbasNivelAt(iJ, iC - 1).vlComplementoNr += LocVerbasNivelAt(iJ, iC).vlComplementoNr
                                LocVerbasNivelAt(iJ, iC - 1).vlRetificacao(1) += LocVerbasNivelAt(iJ, iC).vlRetificacao(1)
                                LocVerbasNivelAt(iJ, iC - 1).vlRetificacao(2) += LocVerbasNivelAt(iJ, iC).vlRetificacao(2)
                            End If
                        Next iJ
                        For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAp, 1)
                            If LocVerbasNivelAp(iJ, iC).cdverba > 0 Then
                                LocVerbasNivelAp(iJ, iC - 1).cdverba = LocVerbasNivelAp(iJ, iC).cdverba
                                LocVerbasNivelAp(iJ, iC - 1).dsVerba = Strings.Left(LocVerbasNivelAp(iJ, iC).dsVerba, 22)
                                LocVerbasNivelAp(iJ, iC - 1).tpVerba = LocVerbasNivelAp(iJ, iC).tpVerba
                                LocVerbasNivelAp(iJ, iC - 1).qtVerba = LocVerbasNivelAp(iJ, iC).qtVerba
                                LocVerbasNivelAp(iJ, iC - 1).vlVerba += LocVerbasNivelAp(iJ, iC).vlVerba
                                LocVerbasNivelAp(iJ, iC - 1).vlComplementoNr += LocVerbasNivelAp(iJ, iC).vlComplementoNr
                                LocVerbasNivelAp(iJ, iC - 1).vlRetificacao(1) += LocVerbasNivelAp(iJ, iC).vlRetificacao(1)
                                LocVerbasNivelAp(iJ, iC - 1).vlRetificacao(2) += LocVerbasNivelAp(iJ, iC).vlRetificacao(2)
                            End If
                        Next iJ
                        For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelPe, 1)
                            If LocVerbasNivelPe(iJ, iC).cdverba > 0 Then
                                LocVerbasNivelPe(iJ, iC - 1).cdverba = LocVerbasNivelPe(iJ, iC).cdverba
                                LocVerbasNivelPe(iJ, iC - 1).dsVerba = Strings.Left(LocVerbasNivelPe(iJ, iC).dsVerba, 22)
                                LocVerbasNivelPe(iJ, iC - 1).tpVerba = LocVerbasNivelPe(iJ, iC).tpVerba
                                LocVerbasNivelPe(iJ, iC - 1).qtVerba = LocVerbasNivelPe(iJ, iC).qtVerba
                                LocVerbasNivelPe(iJ, iC - 1).vlVerba += LocVerbasNivelPe(iJ, iC).vlVerba
                                LocVerbasNivelPe(iJ, iC - 1).vlComplementoNr += LocVerbasNivelPe(iJ, iC).vlComplementoNr
                                LocVerbasNivelPe(iJ, iC - 1).vlRetificacao(1) += LocVerbasNivelPe(iJ, iC).vlRetificacao(1)
                                LocVerbasNivelPe(iJ, iC - 1).vlRetificacao(2) += LocVerbasNivelPe(iJ, iC).vlRetificacao(2)
                            End If
                        Next iJ

                        ' As before, the D arrays take part only when chkSepararDemitidos is
                        ' checked, and each loop is again bounded by the matching non-D array.
                        If chkSepararDemitidos.Value = VB.VBRUN.CheckBoxConstants.vbChecked Then
                            For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAt, 1)
                                If LocVerbasNivelDAt(iJ, iC).cdverba > 0 Then
                                    LocVerbasNivelDAt(iJ, iC - 1).cdverba = LocVerbasNivelDAt(iJ, iC).cdverba
                                    LocVerbasNivelDAt(iJ, iC - 1).dsVerba = Strings.Left(LocVerbasNivelDAt(iJ, iC).dsVerba, 22)
                                    LocVerbasNivelDAt(iJ, iC - 1).tpVerba = LocVerbasNivelDAt(iJ, iC).tpVerba
                                    LocVerbasNivelDAt(iJ, iC - 1).qtVerba = LocVerbasNivelDAt(iJ, iC).qtVerba
                                    LocVerbasNivelDAt(iJ, iC - 1).vlVerba += LocVerbasNivelDAt(iJ, iC).vlVerba
                                    LocVerbasNivelDAt(iJ, iC - 1).vlComplementoNr += LocVerbasNivelDAt(iJ, iC).vlComplementoNr
                                    LocVerbasNivelDAt(iJ, iC - 1).vlRetificacao(1) += LocVerbasNivelDAt(iJ, iC).vlRetificacao(1)
                                    LocVerbasNivelDAt(iJ, iC - 1).vlRetificacao(2) += LocVerbasNivelDAt(iJ, iC).vlRetificacao(2)
                                End If
                            Next iJ
                            For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelAp, 1)
                                If LocVerbasNivelDAp(iJ, iC).cdverba > 0 Then
                                    LocVerbasNivelDAp(iJ, iC - 1).cdverba = LocVerbasNivelDAp(iJ, iC).cdverba
                                    LocVerbasNivelDAp(iJ, iC - 1).dsVerba = Strings.Left(LocVerbasNivelDAp(iJ, iC).dsVerba, 22)
                                    LocVerbasNivelDAp(iJ, iC - 1).tpVerba = LocVerbasNivelDAp(iJ, iC).tpVerba
                                    LocVerbasNivelDAp(iJ, iC - 1).qtVerba = LocVerbasNivelDAp(iJ, iC).qtVerba
                                    LocVerbasNivelDAp(iJ, iC - 1).vlVerba += LocVerbasNivelDAp(iJ, iC).vlVerba
                                    LocVerbasNivelDAp(iJ, iC - 1).vlComplementoNr += LocVerbasNivelDAp(iJ, iC).vlComplementoNr
                                    LocVerbasNivelDAp(iJ, iC - 1).vlRetificacao(1) += LocVerbasNivelDAp(iJ, iC).vlRetificacao(1)
                                    LocVerbasNivelDAp(iJ, iC - 1).vlRetificacao(2) += LocVerbasNivelDAp(iJ, iC).vlRetificacao(2)
                                End If
                            Next iJ
                            For iJ = 1 To VB.VB6ArrayMethods.UBound6(LocVerbasNivelPe, 1)
                                If LocVerbasNivelDPe(iJ, iC).cdverba > 0 Then
                                    LocVerbasNivelDPe(iJ, iC - 1).cdverba = LocVerbasNivelDPe(iJ, iC).cdverba
                                    LocVerbasNivelDPe(iJ, iC - 1).dsVerba = Strings.Left(LocVerbasNivelDPe(iJ, iC).dsVerba, 22)
                                    LocVerbasNivelDPe(iJ, iC - 1).tpVerba = LocVerbasNivelDPe(iJ, iC).tpVerba
                                    LocVerbasNivelDPe(iJ, iC - 1).qtVerba = LocVerbasNivelDPe(iJ, iC).qtVerba
                                    LocVerbasNivelDPe(iJ, iC - 1).vlVerba += LocVerbasNivelDPe(iJ, iC).vlVerba
                                    LocVerbasNivelDPe(iJ, iC - 1).vlComplementoNr += LocVerbasNivelDPe(iJ, iC).vlComplementoNr
                                    LocVerbasNivelDPe(iJ, iC - 1).vlRetificacao(1) += LocVerbasNivelDPe(iJ, iC).vlRetificacao(1)
                                    LocVerbasNivelDPe(iJ, iC - 1).vlRetificacao(2) += LocVerbasNivelDPe(iJ, iC).vlRetificacao(2)
                                End If
                            Next iJ
                        End If
                    End If
                    ' Printing happens on every pass, including iC = 0, after that level's totals
                    ' have been folded into its parent.
                    Imprimir_Totais_Por_Nivel(iC)


                    ' Levels deeper than NivelLido are cleared with -1. The level equal to
                    ' NivelLido is cleared with 0, because it stays open and receives the record
                    ' just read.
                    If iC > NivelLido Then
                        Inicializar_Array_De_Niveis(iC, -1)
                    Else
                        Inicializar_Array_De_Niveis(iC, 0)
                    End If
                Next
                ' After the loop, iC has stepped one below NivelLido. For NivelLido 1 the loop
                ' leaves iC at 0 and locIndNivel becomes 1. For NivelLido 0 it leaves iC at -1,
                ' and the guard sets locIndNivel to 0.
                locIndNivel = If(iC >= 0, iC + 1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the agency name for a bank and agency pair, or an empty string when either number is
    ''' zero, the query cannot be opened, or no row matches. Both parameters are Object and go
    ''' through Val, so numeric strings and numbers are both accepted.
    ''' </summary>
    Private Function BuscaAgencia(ByVal parBanco As Object, ByVal parAgencia As Object) As String
        Dim vlNome As String
        Dim snp As VB.DAORecordset

        vlNome = ""
        ' Val yields 0 for text that does not start with a number, so a blank or non-numeric bank
        ' or agency skips the query entirely. And evaluates both sides, so both Val calls always
        ' run.
        If Val(parBanco) <> 0 And Val(parAgencia) <> 0 Then
            ' CLng rounds the Val result, so "12.7" becomes 13 and only whole numbers are written
            ' into the SQL text. This also replaces the shared glbSQL, so any caller that keeps
            ' its own query there loses it after this call.
            glbSQL = "SELECT nmAgencia FROM Agencia WHERE nrBanco = " & CLng(Val(parBanco)) & " AND nrAgencia = " & CLng(Val(parAgencia))
            ' Only a return of -1 is taken as an opened recordset. It is opened forward-only and
            ' read-only on the company database, which is enough for reading one row.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.AbrirForwardReadOnly, modSUSQL.glbPlataforma, snp) = -1 Then
                ' With no matching agency the recordset is at EOF and vlNome keeps its empty
                ' value. When several rows match, only the first one read is used.
                If Not snp.EOF Then
                    vlNome = snp![NmAgencia].Value
                End If
                ' Close is reached only on the success path, which is the only path on which snp
                ' was opened by this call.
                snp.Close()
            End If
        End If
        ' Every path ends here, so the function returns either the name read or the empty string
        ' set at the start.
        BuscaAgencia = vlNome
    End Function

End Class
