' Lays out the verba entries of one Nivel column into row-based grids, with one pass per source
' array. LocVerbasNivelDAt feeds locTotNivelAt and locTotNivelFAt, LocVerbasNivelDAp feeds the Ap
' pair, and LocVerbasNivelDPe feeds the Pe pair. Each pass turns the column into a work list,
' adding extra entries for positive retification amounts. It then splits the list by type letter
' through the class-level locVerbasAux and ClassificaArray. PROV, VANT and DESC entries go side by
' side in bands keyed by campo7, and FORM entries go into a grid of two halves that share rows.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.MudeAmbiente
Imports VBLibrary.LogError
Imports VBLibrary.MudaCor
Imports VBLibrary.ParaValores
Imports VBLibrary.GeraDados
Imports GP.Comum.Criptografia
Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Nivel is the second index into each of the three two-dimensional source arrays, so one call
    ''' handles a single column across all three passes. The method returns nothing and writes only
    ''' class-level arrays: locVerbasAux and the locTotNivel grids, which callers read afterwards.
    ''' Both jump labels sit after the outer loop. A GoTo to either one therefore ends the whole
    ''' call, and any grid belonging to a later pass keeps the contents it had before the call.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivelD(ByVal Nivel As Object)

        ' The DESC count check after the classification step can raise this value. Each pass then
        ' overwrites it with the half-size of the FORM list, which is the value that sizes the F
        ' grid.
        Dim MaiorTam As Short
        ' Holds how many rows a grid already has before a new campo7 band is written. The band's
        ' left and right columns both start just below the previous band, so they line up row by
        ' row.
        Dim MaiorTamANT As Short

        ' The work list for one pass, built from the chosen source column in source order,
        ' including the extra retification entries. Index 0 is never filled, and appends always
        ' write at UBound6 + 1.
        Dim locVerbasAuxAPD() As typQualquer
        ' The combined, classified list for one pass, in fixed order: all PROV entries, then VANT,
        ' then DESC, each block in the order locVerbasAux had after ClassificaArray. The band
        ' loops scan the whole list once per campo7 value and column.
        Dim locTotNivelMaiorTamAt() As typQualquer

        ' Holds the last group label written to a grid. The labels PROV, VANT and DESC are four
        ' characters long, so they fit this width exactly. A label is written only when it differs
        ' from the held value, so it appears on the first row of each run and not on every row.
        Dim var As VB6FixedString = New VB6FixedString(4)

        ' Counters are Short, which bounds the rows and entries they can index to 32767.
        Dim i, j, Y As Short
        ' j picks the pass: 1 reads LocVerbasNivelDAt into the At grids, 2 reads LocVerbasNivelDAp
        ' into the Ap grids, and 3 reads LocVerbasNivelDPe into the Pe grids. Apart from the
        ' source and destination arrays, the steps of each pass are the same.
        For j = 1 To 3
            ' Both lists restart at index 0 so that no entry from the previous pass carries over.
            ' locVerbasAux is the class-level buffer that is filled before each ClassificaArray
            ' call and read right after it.
            ReDim locVerbasAux(0)
            ReDim locVerbasAuxAPD(0)
            If j = 1 Then
                ' Walks every row of the Nivel column. Each row appends a slot first. If vlVerba
                ' is not positive, that slot gets no fields assigned here, and the later type
                ' filters only pick entries whose trimmed campo2 is P, V, D or F.
                For i = 1 To UBound6(LocVerbasNivelDAt, 1)
                    ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                    ' A positive base amount copies the item as it stands. It keeps its own type
                    ' letter in campo2, the description cut to 22 characters, a blank campo5, and
                    ' qtVerba in campo7, which later chooses the band.
                    If LocVerbasNivelDAt(i, Nivel).vlVerba > 0 Then
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDAt(i, Nivel).cdverba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = LocVerbasNivelDAt(i, Nivel).tpVerba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDAt(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDAt(i, Nivel).vlVerba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = " "
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDAt(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDAt(i, Nivel).qtVerba
                    End If
                    ' A positive first retification amount becomes an entry of its own, appended
                    ' after the base slot. Example: a P item with vlVerba 100 and vlRetificacao(1)
                    ' 20 yields a P entry of 100 and a D entry of 20, both with the same code,
                    ' description and campo7.
                    If LocVerbasNivelDAt(i, Nivel).vlRetificacao(1) > 0 Then
                        ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDAt(i, Nivel).cdverba
                        ' F items keep their letter so the entry stays in the FORM list. Any other
                        ' type, including P and V, is moved to D, so the amount ends up in the
                        ' DESC block.
                        If LocVerbasNivelDAt(i, Nivel).tpVerba = "F" Then
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "F"
                        Else
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "D"
                        End If
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDAt(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDAt(i, Nivel).vlRetificacao(1)
                        ' campo5 marks the entry as the first retification (D), as opposed to the
                        ' blank of a base entry and the C of a second retification.
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = "D"
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDAt(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDAt(i, Nivel).qtVerba
                    End If
                    ' A positive second retification amount is added the same way but as type P,
                    ' again leaving F as F, and with campo5 set to C. It therefore joins the PROV
                    ' block, while the first retification joins DESC.
                    If LocVerbasNivelDAt(i, Nivel).vlRetificacao(2) > 0 Then
                        ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDAt(i, Nivel).cdverba
                        If LocVerbasNivelDAt(i, Nivel).tpVerba = "F" Then
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "F"
                        Else
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "P"
                        End If
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDAt(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDAt(i, Nivel).vlRetificacao(2)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = "C"
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDAt(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDAt(i, Nivel).qtVerba
                    End If
                Next
            ElseIf j = 2 Then
                ' Same construction as the first pass, read from LocVerbasNivelDAp. Each row again
                ' appends a slot before the vlVerba test.
                For i = 1 To UBound6(LocVerbasNivelDAp, 1)
                    ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                    If LocVerbasNivelDAp(i, Nivel).vlVerba > 0 Then
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDAp(i, Nivel).cdverba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = LocVerbasNivelDAp(i, Nivel).tpVerba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDAp(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDAp(i, Nivel).vlVerba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = " "
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDAp(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDAp(i, Nivel).qtVerba
                    End If
                    If LocVerbasNivelDAp(i, Nivel).vlRetificacao(1) > 0 Then
                        ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDAp(i, Nivel).cdverba
                        If LocVerbasNivelDAp(i, Nivel).tpVerba = "F" Then
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "F"
                        Else
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "D"
                        End If
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDAp(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDAp(i, Nivel).vlRetificacao(1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = "D"
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDAp(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDAp(i, Nivel).qtVerba
                    End If
                    If LocVerbasNivelDAp(i, Nivel).vlRetificacao(2) > 0 Then
                        ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDAp(i, Nivel).cdverba
                        If LocVerbasNivelDAp(i, Nivel).tpVerba = "F" Then
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "F"
                        Else
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "P"
                        End If
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDAp(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDAp(i, Nivel).vlRetificacao(2)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = "C"
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDAp(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDAp(i, Nivel).qtVerba
                    End If
                Next
            ElseIf j = 3 Then
                ' Same construction again, read from LocVerbasNivelDPe for the third destination
                ' set.
                For i = 1 To UBound6(LocVerbasNivelDPe, 1)
                    ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                    If LocVerbasNivelDPe(i, Nivel).vlVerba > 0 Then

                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDPe(i, Nivel).cdverba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = LocVerbasNivelDPe(i, Nivel).tpVerba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDPe(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDPe(i, Nivel).vlVerba
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = " "
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDPe(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDPe(i, Nivel).qtVerba
                    End If
                    If LocVerbasNivelDPe(i, Nivel).vlRetificacao(1) > 0 Then
                        ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDPe(i, Nivel).cdverba
                        If LocVerbasNivelDPe(i, Nivel).tpVerba = "F" Then
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "F"
                        Else
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "D"
                        End If
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDPe(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDPe(i, Nivel).vlRetificacao(1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = "D"
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDPe(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDPe(i, Nivel).qtVerba
                    End If
                    If LocVerbasNivelDPe(i, Nivel).vlRetificacao(2) > 0 Then
                        ReDim Preserve locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1) + 1)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo1 = LocVerbasNivelDPe(i, Nivel).cdverba
                        If LocVerbasNivelDPe(i, Nivel).tpVerba = "F" Then
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "F"
                        Else
                            locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo2 = "P"
                        End If
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasNivelDPe(i, Nivel).dsVerba, 22)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo4 = LocVerbasNivelDPe(i, Nivel).vlRetificacao(2)
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo5 = "C"
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo6 = LocVerbasNivelDPe(i, Nivel).vlComplementoNr
                        locVerbasAuxAPD(UBound6(locVerbasAuxAPD, 1)).campo7 = LocVerbasNivelDPe(i, Nivel).qtVerba
                    End If
                Next
            End If
            ' Collects the P entries into locVerbasAux, relabelled PROV and kept in work-list
            ' order until ClassificaArray runs.
            For i = 1 To UBound6(locVerbasAuxAPD, 1)
                ' Trim lets a padded type letter still match. Entries whose campo2 was never
                ' assigned are not picked by this filter or by the V, D and F filters below.
                If Trim(locVerbasAuxAPD(i).campo2) = "P" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAuxAPD(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasAuxAPD(i).campo3
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAuxAPD(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAuxAPD(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAuxAPD(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locVerbasAuxAPD(i).campo7
                End If
            Next i

            ' ClassificaArray takes only a letter, so it works on shared state. The copy below
            ' reads locVerbasAux as it is after the call, and that fixes the order of the PROV
            ' block.
            ClassificaArray("P")

            ' Restarted on every pass, so the combined list holds only the current pass's entries,
            ' whichever source j selected.
            ReDim locTotNivelMaiorTamAt(0)

            ' The PROV block is appended first, and the VANT and DESC blocks follow. Because the
            ' band loops scan in list order, left-column rows within a band list PROV entries
            ' before VANT entries.
            For i = 1 To UBound6(locVerbasAux, 1)
                ReDim Preserve locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1) + 1)
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo1 = locVerbasAux(i).campo1
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo2 = "PROV"
                ' The description is cut to 22 characters again, matching the cut made when the
                ' work list was built.
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo3 = Microsoft.VisualBasic.Left(locVerbasAux(i).campo3, 22)
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo4 = locVerbasAux(i).campo4
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo5 = locVerbasAux(i).campo5
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo6 = locVerbasAux(i).campo6
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo7 = locVerbasAux(i).campo7
            Next i

            ' Cleared before the next type is gathered, so the VANT copy below does not repeat the
            ' PROV entries.
            ReDim locVerbasAux(0)
            For i = 1 To UBound6(locVerbasAuxAPD, 1)
                ' V entries come only from items whose own tpVerba is V. Retification entries get
                ' D, P or F, so none of them lands in this block.
                If Trim(locVerbasAuxAPD(i).campo2) = "V" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAuxAPD(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasAuxAPD(i).campo3
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAuxAPD(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAuxAPD(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAuxAPD(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locVerbasAuxAPD(i).campo7
                End If
            Next i

            ' The VANT block is copied right after the PROV block, so PROV entries stay ahead of
            ' VANT entries in the combined list.
            ClassificaArray("V")

            For i = 1 To UBound6(locVerbasAux, 1)
                ReDim Preserve locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1) + 1)
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo1 = locVerbasAux(i).campo1
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo2 = "VANT"
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo3 = Microsoft.VisualBasic.Left(locVerbasAux(i).campo3, 22)
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo4 = locVerbasAux(i).campo4
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo5 = locVerbasAux(i).campo5
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo6 = locVerbasAux(i).campo6
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo7 = locVerbasAux(i).campo7
            Next i

            ' Cleared again so that only DESC entries reach the next copy.
            ReDim locVerbasAux(0)

            For i = 1 To UBound6(locVerbasAuxAPD, 1)
                ' D entries include items whose own type is D and every first-retification entry
                ' whose item is not F.
                If Trim(locVerbasAuxAPD(i).campo2) = "D" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAuxAPD(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasAuxAPD(i).campo3
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAuxAPD(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAuxAPD(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAuxAPD(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locVerbasAuxAPD(i).campo7
                End If
            Next i

            ' After this call the DESC block is appended last, which completes the combined list
            ' that all band loops of this pass read.
            ClassificaArray("D")

            ' Copies the DESC block; these entries go to the right-hand columns campo8 to campo14
            ' of the grid.
            For i = 1 To UBound6(locVerbasAux, 1)
                ReDim Preserve locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1) + 1)
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo1 = locVerbasAux(i).campo1
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo2 = "DESC"
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo3 = Microsoft.VisualBasic.Left(locVerbasAux(i).campo3, 22)
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo4 = locVerbasAux(i).campo4
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo5 = locVerbasAux(i).campo5
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo6 = locVerbasAux(i).campo6
                locTotNivelMaiorTamAt(UBound6(locTotNivelMaiorTamAt, 1)).campo7 = locVerbasAux(i).campo7
            Next i

            ' When the For loop above ends, i is one past its last value, so i - 1 is the number
            ' of DESC entries copied. With none, the loop exits at i = 1 and the test compares 0.
            ' Example: 4 DESC entries leave i at 5, and MaiorTam becomes 5 if it was below 4.
            If (i - 1) > MaiorTam Then MaiorTam = i

            ' Empties only this pass's band grid so its bands start at row 1. The other two grids
            ' keep their contents until their own pass.
            If j = 1 Then
                ReDim locTotNivelAt(0)
            ElseIf j = 2 Then
                ReDim locTotNivelAp(0)
            ElseIf j = 3 Then
                ReDim locTotNivelPe(0)
            End If

            ' Y is the last row written, so zero makes the first band start at row 1. var is
            ' cleared so that a label left over from the previous pass cannot stop the first label
            ' of this pass from being written.
            Y = 0
            var.Value = ""

            ' Bands for campo7 values 4 and then 3 come first. In each band, non-DESC entries fill
            ' campo1 to campo7 and DESC entries fill campo8 to campo14, both starting at the
            ' band's first row, so one row can carry a left item and a right item.
            If j = 1 Then
                ' Left column of band 4. The grid grows by one row whenever Y passes its upper
                ' bound, so after this loop it has as many rows as there are non-DESC band-4
                ' entries.
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "4" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            locTotNivelAt(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            ' The label is written only on the first row of a run. Example: PROV,
                            ' PROV, VANT puts labels on rows 1 and 3 and leaves row 2 without one.
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAt(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAt(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAt(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAt(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAt(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAt(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' The right column of band 4 restarts at row 1 to pair with the left column, and
                ' it adds rows only if DESC entries outnumber left entries. Example: 3 left
                ' entries and 1 DESC entry use rows 1 to 3, with the DESC entry beside row 1.
                Y = 0
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "4" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            ' The growth step above keeps Y inside the grid. The Else jump to SAI8
                            ' leaves the whole method and skips any later pass.
                            If Y <= UBound6(locTotNivelAt, 1) Then
                                locTotNivelAt(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                                ' var carries over from the left column, so the first DESC entry
                                ' gets its label because DESC differs from the PROV or VANT label
                                ' written last.
                                If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                    locTotNivelAt(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                    var.Value = locTotNivelMaiorTamAt(i).campo2
                                End If
                                locTotNivelAt(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                                locTotNivelAt(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                                locTotNivelAt(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                                locTotNivelAt(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                                locTotNivelAt(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                            Else
                                GoTo SAI8
                            End If
                        End If
                    End If
                Next
                ' Band 3 starts below everything band 4 used. MaiorTamANT is the row count after
                ' band 4, which is the larger of its left and right counts. Example: band 4 used
                ' rows 1 to 3, so band 3 starts writing at row 4.
                MaiorTamANT = UBound6(locTotNivelAt, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "3" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            locTotNivelAt(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAt(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAt(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAt(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAt(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAt(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAt(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' The right column of band 3 also starts at MaiorTamANT, not where its left column
                ' ended, so its DESC entries sit beside band 3's own left entries.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "3" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            If Y <= UBound6(locTotNivelAt, 1) Then
                                locTotNivelAt(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                                ' If band 3 has no non-DESC entries and band 4 ended on a DESC
                                ' entry, var still holds DESC and band 3's DESC run gets no label.
                                If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                    locTotNivelAt(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                    var.Value = locTotNivelMaiorTamAt(i).campo2
                                End If
                                locTotNivelAt(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                                locTotNivelAt(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                                locTotNivelAt(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                                locTotNivelAt(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                                locTotNivelAt(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                            Else
                                GoTo SAI8
                            End If
                        End If
                    End If
                Next
            ElseIf j = 2 Then
                ' The second pass writes the same band-4 layout into locTotNivelAp. Y is already
                ' zero from the reset before this branch.
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "4" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            locTotNivelAp(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAp(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAp(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAp(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAp(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAp(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAp(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Right column of band 4 in the Ap grid, restarting at row 1 beside the left
                ' entries.
                Y = 0
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "4" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            If Y <= UBound6(locTotNivelAp, 1) Then
                                locTotNivelAp(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                                If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                    locTotNivelAp(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                    var.Value = locTotNivelMaiorTamAt(i).campo2
                                End If
                                locTotNivelAp(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                                locTotNivelAp(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                                locTotNivelAp(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                                locTotNivelAp(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                                locTotNivelAp(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                            Else
                                GoTo SAI8
                            End If
                        End If
                    End If
                Next
                ' Band 3 of the Ap grid starts below the rows band 4 used, taken from the grid's
                ' current upper bound.
                MaiorTamANT = UBound6(locTotNivelAp, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "3" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            locTotNivelAp(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAp(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAp(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAp(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAp(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAp(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAp(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' The DESC entries of band 3 start at the same row as band 3's left entries in the
                ' Ap grid.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "3" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            If Y <= UBound6(locTotNivelAp, 1) Then
                                locTotNivelAp(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                                If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                    locTotNivelAp(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                    var.Value = locTotNivelMaiorTamAt(i).campo2
                                End If
                                locTotNivelAp(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                                locTotNivelAp(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                                locTotNivelAp(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                                locTotNivelAp(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                                locTotNivelAp(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                            Else
                                GoTo SAI8

                            End If
                        End If
                    End If
                Next
            ElseIf j = 3 Then
                ' The third pass writes the same band-4 layout into locTotNivelPe, with Y starting
                ' at zero.
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "4" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            locTotNivelPe(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelPe(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelPe(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelPe(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelPe(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelPe(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelPe(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Right column of band 4 in the Pe grid, restarting at row 1.
                Y = 0
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "4" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            If Y <= UBound6(locTotNivelPe, 1) Then
                                locTotNivelPe(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                                If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                    locTotNivelPe(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                    var.Value = locTotNivelMaiorTamAt(i).campo2
                                End If
                                locTotNivelPe(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                                locTotNivelPe(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                                locTotNivelPe(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                                locTotNivelPe(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                                locTotNivelPe(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                            Else
                                GoTo SAI8
                            End If
                        End If
                    End If
                Next
                ' Band 3 of the Pe grid starts below the rows band 4 used.
                MaiorTamANT = UBound6(locTotNivelPe, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "3" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            locTotNivelPe(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelPe(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelPe(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelPe(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelPe(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelPe(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelPe(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' The DESC entries of band 3 line up with band 3's left entries in the Pe grid.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "3" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            If Y <= UBound6(locTotNivelPe, 1) Then
                                locTotNivelPe(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                                If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                    locTotNivelPe(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                    var.Value = locTotNivelMaiorTamAt(i).campo2
                                End If
                                locTotNivelPe(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                                locTotNivelPe(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                                locTotNivelPe(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                                locTotNivelPe(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                                locTotNivelPe(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                            Else
                                GoTo SAI8
                            End If
                        End If
                    End If
                Next
            End If

            ' Clearing var before bands 2 and 1 means band 2's first label is written even when
            ' band 3 ended with the same label. Without the reset, a band-3 left run ending in
            ' PROV would suppress band 2's PROV label.
            var.Value = ""
            If j = 1 Then
                ' Bands 2 and 1 continue below the rows that bands 4 and 3 already used. These
                ' loops grow the grid as needed and copy without the SAI8 check used above.
                MaiorTamANT = UBound6(locTotNivelAt, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "2" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            locTotNivelAt(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAt(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAt(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAt(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAt(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAt(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAt(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' The right column of band 2 starts at the same row as its left column, so the
                ' DESC entries pair with band 2's left entries.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "2" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            locTotNivelAt(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAt(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAt(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAt(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAt(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAt(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAt(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Band 1 starts after band 2, at the size band 2's longer column left. Example:
                ' bands 4 and 3 used 5 rows, and band 2 had 2 left and 3 DESC entries, so band 2
                ' fills rows 6 to 8 and band 1 starts at row 9.
                MaiorTamANT = UBound6(locTotNivelAt, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "1" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            locTotNivelAt(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAt(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAt(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAt(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAt(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAt(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAt(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Right column of band 1, the last band. An entry whose campo7 does not equal 4,
                ' 3, 2 or 1 is not placed in the grid at all.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "1" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAt, 1) Then
                                ReDim Preserve locTotNivelAt(UBound6(locTotNivelAt, 1) + 1)
                            End If
                            locTotNivelAt(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAt(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAt(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAt(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAt(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAt(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAt(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
            ElseIf j = 2 Then
                ' Bands 2 and 1 for the Ap grid, continuing below bands 4 and 3 with the same left
                ' and right pairing.
                MaiorTamANT = UBound6(locTotNivelAp, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "2" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            locTotNivelAp(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAp(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAp(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAp(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAp(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAp(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAp(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' DESC entries of band 2 in the Ap grid start beside band 2's left entries.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "2" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            locTotNivelAp(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAp(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAp(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAp(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAp(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAp(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAp(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Band 1 of the Ap grid starts after the longer column of band 2.
                MaiorTamANT = UBound6(locTotNivelAp, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "1" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            locTotNivelAp(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAp(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAp(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAp(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAp(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAp(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAp(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Right column of band 1 in the Ap grid; no band follows it.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "1" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelAp, 1) Then
                                ReDim Preserve locTotNivelAp(UBound6(locTotNivelAp, 1) + 1)
                            End If
                            locTotNivelAp(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelAp(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelAp(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelAp(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelAp(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelAp(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelAp(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
            ElseIf j = 3 Then
                ' Bands 2 and 1 for the Pe grid, continuing below bands 4 and 3.
                MaiorTamANT = UBound6(locTotNivelPe, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "2" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            locTotNivelPe(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelPe(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelPe(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelPe(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelPe(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelPe(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelPe(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' DESC entries of band 2 in the Pe grid start beside band 2's left entries.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "2" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            locTotNivelPe(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelPe(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelPe(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelPe(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelPe(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelPe(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelPe(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Band 1 of the Pe grid starts after the longer column of band 2.
                MaiorTamANT = UBound6(locTotNivelPe, 1)
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "1" Then
                        If locTotNivelMaiorTamAt(i).campo2 <> "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            locTotNivelPe(Y).campo1 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelPe(Y).campo2 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelPe(Y).campo3 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelPe(Y).campo4 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelPe(Y).campo5 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelPe(Y).campo6 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelPe(Y).campo7 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
                ' Right column of band 1 in the Pe grid, which is the last band of the third pass.
                Y = MaiorTamANT
                For i = 1 To UBound6(locTotNivelMaiorTamAt, 1)
                    If locTotNivelMaiorTamAt(i).campo7 = "1" Then
                        If locTotNivelMaiorTamAt(i).campo2 = "DESC" Then
                            Y = Y + 1
                            If Y > UBound6(locTotNivelPe, 1) Then
                                ReDim Preserve locTotNivelPe(UBound6(locTotNivelPe, 1) + 1)
                            End If
                            locTotNivelPe(Y).campo8 = locTotNivelMaiorTamAt(i).campo1
                            If var.Value <> locTotNivelMaiorTamAt(i).campo2 Then
                                locTotNivelPe(Y).campo9 = locTotNivelMaiorTamAt(i).campo2
                                var.Value = locTotNivelMaiorTamAt(i).campo2
                            End If
                            locTotNivelPe(Y).campo10 = locTotNivelMaiorTamAt(i).campo3
                            locTotNivelPe(Y).campo11 = locTotNivelMaiorTamAt(i).campo4
                            locTotNivelPe(Y).campo12 = locTotNivelMaiorTamAt(i).campo5
                            locTotNivelPe(Y).campo13 = locTotNivelMaiorTamAt(i).campo6
                            locTotNivelPe(Y).campo14 = locTotNivelMaiorTamAt(i).campo7
                        End If
                    End If
                Next
            End If

            ' FORM entries are gathered separately. They never enter the band grids and get a
            ' two-half layout of their own.
            ReDim locVerbasAux(0)
            For i = 1 To UBound6(locVerbasAuxAPD, 1)
                ' F entries come from items whose own type is F, including their retification
                ' entries, which keep the letter F.
                If Trim(locVerbasAuxAPD(i).campo2) = "F" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAuxAPD(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasAuxAPD(i).campo3
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAuxAPD(i).campo4
                    ' Only campo1 to campo6 are copied, which matches the six fields on each side
                    ' of the F grid.
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAuxAPD(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAuxAPD(i).campo6
                End If
            Next

            ' The F grid below reads locVerbasAux as it is after this call.
            ClassificaArray("F")

            ' Each pass fills only its own F grid: FAt for j = 1, FAp for 2 and FPe for 3.
            If j = 1 Then
                ' Half the FORM count, rounded up for an odd count. Example: 5 entries give 5 / 2
                ' + 0.5 = 3, so rows 1 to 3 hold entries 1 to 3. With no entries the result is 0,
                ' and the grid keeps only index 0.
                MaiorTam = Val(CStr(UBound6(locVerbasAux, 1) / 2 + 0.5))
                ' ReDim without Preserve drops the previous contents. MaiorTam is the upper bound,
                ' so the grid has rows 1 to MaiorTam plus the unused index 0.
                ReDim locTotNivelFAt(MaiorTam)
                Y = 0
                ' The first half fills campo1 to campo6 of consecutive rows starting at row 1.
                For i = 1 To UBound6(locVerbasAux, 1)
                    If i <= MaiorTam Then
                        Y = Y + 1
                        locTotNivelFAt(Y).campo1 = locVerbasAux(i).campo1
                        locTotNivelFAt(Y).campo2 = locVerbasAux(i).campo2
                        locTotNivelFAt(Y).campo3 = locVerbasAux(i).campo3
                        locTotNivelFAt(Y).campo4 = locVerbasAux(i).campo4
                        locTotNivelFAt(Y).campo5 = locVerbasAux(i).campo5
                        locTotNivelFAt(Y).campo6 = locVerbasAux(i).campo6
                    End If
                Next
                ' The second half restarts at row 1 and fills campo7 to campo12, so row k pairs
                ' entry k with entry MaiorTam + k. With 5 entries, entries 4 and 5 sit beside rows
                ' 1 and 2, and row 3 has an empty right side.
                Y = 0
                For i = 1 To UBound6(locVerbasAux, 1)
                    If i > MaiorTam Then
                        Y = Y + 1
                        ' If the second half would need more rows than the grid has, the jump to
                        ' SAI6 ends the whole method, skipping the rest of this pass and any later
                        ' pass.
                        If Y > UBound6(locTotNivelFAt, 1) Then
                            GoTo SAI6
                        Else
                            locTotNivelFAt(Y).campo7 = locVerbasAux(i).campo1
                            locTotNivelFAt(Y).campo8 = locVerbasAux(i).campo2
                            locTotNivelFAt(Y).campo9 = locVerbasAux(i).campo3
                            locTotNivelFAt(Y).campo10 = locVerbasAux(i).campo4
                            locTotNivelFAt(Y).campo11 = locVerbasAux(i).campo5
                            locTotNivelFAt(Y).campo12 = locVerbasAux(i).campo6
                        End If
                    End If
                Next
            ElseIf j = 2 Then
                ' The same half split for the second pass, into locTotNivelFAp, sized from this
                ' pass's FORM count.
                MaiorTam = Val(CStr(UBound6(locVerbasAux, 1) / 2 + 0.5))
                ReDim locTotNivelFAp(MaiorTam)
                Y = 0
                For i = 1 To UBound6(locVerbasAux, 1)
                    If i <= MaiorTam Then
                        Y = Y + 1
                        locTotNivelFAp(Y).campo1 = locVerbasAux(i).campo1
                        locTotNivelFAp(Y).campo2 = locVerbasAux(i).campo2
                        locTotNivelFAp(Y).campo3 = locVerbasAux(i).campo3
                        locTotNivelFAp(Y).campo4 = locVerbasAux(i).campo4
                        locTotNivelFAp(Y).campo5 = locVerbasAux(i).campo5
                        locTotNivelFAp(Y).campo6 = locVerbasAux(i).campo6
                    End If
                Next
                ' The second half of the Ap list goes to the right side, from row 1.
                Y = 0
                For i = 1 To UBound6(locVerbasAux, 1)
                    If i > MaiorTam Then
                        Y = Y + 1
                        ' Leaving through SAI6 here also skips the third pass.
                        If Y > UBound6(locTotNivelFAp, 1) Then
                            GoTo SAI6
                        Else
                            locTotNivelFAp(Y).campo7 = locVerbasAux(i).campo1
                            locTotNivelFAp(Y).campo8 = locVerbasAux(i).campo2
                            locTotNivelFAp(Y).campo9 = locVerbasAux(i).campo3
                            locTotNivelFAp(Y).campo10 = locVerbasAux(i).campo4
                            locTotNivelFAp(Y).campo11 = locVerbasAux(i).campo5
                            locTotNivelFAp(Y).campo12 = locVerbasAux(i).campo6
                        End If
                    End If
                Next
            ElseIf j = 3 Then
                ' The same half split for the third pass, into locTotNivelFPe.
                MaiorTam = Val(CStr(UBound6(locVerbasAux, 1) / 2 + 0.5))
                ReDim locTotNivelFPe(MaiorTam)
                Y = 0
                For i = 1 To UBound6(locVerbasAux, 1)
                    If i <= MaiorTam Then
                        Y = Y + 1
                        locTotNivelFPe(Y).campo1 = locVerbasAux(i).campo1
                        locTotNivelFPe(Y).campo2 = locVerbasAux(i).campo2
                        locTotNivelFPe(Y).campo3 = locVerbasAux(i).campo3
                        locTotNivelFPe(Y).campo4 = locVerbasAux(i).campo4
                        locTotNivelFPe(Y).campo5 = locVerbasAux(i).campo5
                        locTotNivelFPe(Y).campo6 = locVerbasAux(i).campo6
                    End If
                Next
                ' The second half of the Pe list goes to the right side, from row 1.
                Y = 0
                For i = 1 To UBound6(locVerbasAux, 1)
                    If i > MaiorTam Then
                        Y = Y + 1
                        ' This is the last pass, so the jump only ends the current pass early.
                        If Y > UBound6(locTotNivelFPe, 1) Then
                            GoTo SAI6
                        Else
                            locTotNivelFPe(Y).campo7 = locVerbasAux(i).campo1
                            locTotNivelFPe(Y).campo8 = locVerbasAux(i).campo2
                            locTotNivelFPe(Y).campo9 = locVerbasAux(i).campo3
                            locTotNivelFPe(Y).campo10 = locVerbasAux(i).campo4
                            locTotNivelFPe(Y).campo11 = locVerbasAux(i).campo5
                            locTotNivelFPe(Y).campo12 = locVerbasAux(i).campo6
                        End If
                    End If
                Next
            End If
        Next
' Both labels mark the single exit after the outer loop, so any jump to them skips whatever work
' of the current pass and later passes remains.
SAI8:
SAI6:
    End Sub
End Class
