' Rearranges the payroll item lists held in form-level arrays into two-column rows for the annual
' statement. Each routine first gathers entries into the scratch array locVerbasAux in the fixed
' order PROV, VANT, DESC. It then rebuilds the target array so each row holds one entry in its
' left fields and another in its right fields. The chkLado check box chooses the split: checked
' puts PROV and VANT on the left and DESC on the right, while unchecked fills the left column with
' the first half of the list and the right column with the rest. A second list is then split in
' half the same way into its own array. Both routines overwrite locVerbasAux and reset LocProv and
' LocDesc, so those fields reflect only the last routine run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6ArrayMethods
Imports SUAplicacao
Imports SUDialogs
Imports SQLHelp
Imports Security
Imports SAEnumeracoes
Imports GP.Dominio
Imports GP.Comum
Imports GP.DAO
Imports Vbasic.Windows.Forms

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Rebuilds locListaVerbas in place from its own entries, grouped by the code in campo6.
    ''' Entries whose campo6 is not PROV, VANT or DESC are dropped. Left-column fields are
    ''' campo1–campo7 and right-column fields are campo8–campo14. It then splits locListaVerbasF
    ''' into halves the same way.
    ''' </summary>
    Private Sub ClassificaArrayVerba()
        Dim x1, x3, tamP, tam, i, ValDivisor As Short
        ' Holds the last group code written, so a group label goes only on the first row of its
        ' group. Four characters is the length of PROV, VANT and DESC, so the comparisons match
        ' whole codes.
        Dim locValItem As New VB6FixedString(4)
        LocNrProv = 0
        LocNrDesc = 0

        ' Slot 0 stays unused; entries start at index 1, as in every array these routines build.
        ReDim locVerbasAux(0)
        LocProv = 0
        LocDesc = 0
        x3 = UBound6(locListaVerbas, 1)
        For x1 = 1 To x3
            If locListaVerbas(x1).campo6 = "PROV" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(x1).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(x1).campo2
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(x1).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(x1).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(x1).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(x1).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(x1).campo7
                ' LocProv counts both PROV and VANT entries. Together they form the left column
                ' when chkLado is checked.
                LocProv = LocProv + 1
            End If
        Next

        Dim varTam As Short
        varTam = UBound6(locListaVerbas, 1)
        For x1 = 1 To varTam
            If locListaVerbas(x1).campo6 = "VANT" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(x1).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(x1).campo2
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(x1).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(x1).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(x1).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(x1).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(x1).campo7
                LocProv = LocProv + 1
            End If
        Next

        x3 = UBound6(locListaVerbas, 1)
        For x1 = 1 To x3
            ' DESC entries are appended last, so in locVerbasAux they sit at indexes LocProv+1
            ' onward.
            If locListaVerbas(x1).campo6 = "DESC" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(x1).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(x1).campo2
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(x1).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(x1).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(x1).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(x1).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(x1).campo7
                LocDesc = LocDesc + 1
            End If
        Next

        ' When checked, the row count comes from the larger of LocProv and LocDesc, so either
        ' group fits in one column.
        If chkLado.Value = CheckBoxConstants.vbChecked Then
            If LocDesc > LocProv Then
                ValDivisor = LocDesc
            Else
                ValDivisor = LocProv
            End If
            ' ReDim without Preserve discards the old entries, which is why they were copied to
            ' locVerbasAux first; fields not assigned below stay unset in the new rows.
            ReDim locListaVerbas(Val(CStr(ValDivisor * 2 / 2 + 1 / 2)))
            ' Split point becomes LocProv, so the left column takes exactly the PROV and VANT
            ' entries and the right column starts with the first DESC entry.
            ValDivisor = LocProv
        Else
            ' Unchecked splits the combined list in half, with the left column taking the extra
            ' entry when the count is odd. For example, 5 entries give 5/2+1/2 = 3, so entries 1–3
            ' fill rows 1–3 on the left and entries 4–5 fill rows 1–2 on the right.
            ValDivisor = Val(CStr(UBound6(locVerbasAux, 1) / 2 + 1 / 2))
            ReDim locListaVerbas(ValDivisor)
        End If

        x3 = UBound6(locVerbasAux, 1)
        For x1 = 1 To x3
            If x1 <= ValDivisor Then
                i = i + 1
                locListaVerbas(i).campo1 = locVerbasAux(x1).campo1
                locListaVerbas(i).campo2 = locVerbasAux(x1).campo2
                locListaVerbas(i).campo3 = locVerbasAux(x1).campo3
                locListaVerbas(i).campo4 = locVerbasAux(x1).campo4
                locListaVerbas(i).campo5 = locVerbasAux(x1).campo5
                ' campo6 is written only when the group changes, so it carries the label on the
                ' first row of each group and stays unset below it.
                If locValItem.Value <> locVerbasAux(x1).campo6 Then
                    locListaVerbas(i).campo6 = locVerbasAux(x1).campo6
                    locValItem.Value = locVerbasAux(x1).campo6
                End If
                locListaVerbas(i).campo7 = locVerbasAux(x1).campo7
            End If
        Next
        ' i restarts at 0 so the right-column entries fill rows from the top.
        i = 0
        ' -1 is True in the test below, which forces a label onto the first right-column row even
        ' when its group matches the last left-column group; it is then set to 0.
        tam = -1
        tamP = UBound6(locVerbasAux, 1)
        For x1 = 1 To tamP
            If x1 > ValDivisor Then
                i = i + 1
                ' If the right column would run past the last row, the routine returns at once,
                ' and the locListaVerbasF rebuild below is skipped for that call.
                If i > UBound6(locListaVerbas, 1) Then Exit Sub

                locListaVerbas(i).campo8 = locVerbasAux(x1).campo1
                locListaVerbas(i).campo9 = locVerbasAux(x1).campo2
                locListaVerbas(i).campo10 = locVerbasAux(x1).campo3
                locListaVerbas(i).campo11 = locVerbasAux(x1).campo4
                locListaVerbas(i).campo12 = locVerbasAux(x1).campo5

                If (locValItem.Value <> locVerbasAux(x1).campo6) Or tam Then
                    locListaVerbas(i).campo13 = locVerbasAux(x1).campo6
                    locValItem.Value = locVerbasAux(x1).campo6
                    tam = 0
                End If
                locListaVerbas(i).campo14 = locVerbasAux(x1).campo7
            End If
        Next

        ' locListaVerbasF is copied whole, without grouping, and split in half as in the unchecked
        ' case. Here campo6 and campo13 are copied on every row, with no label suppression.
        ReDim locVerbasAux(0)
        x3 = UBound6(locListaVerbasF, 1)
        For x1 = 1 To x3
            ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
            locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locListaVerbasF(x1).campo1
            locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = locListaVerbasF(x1).campo2
            locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locListaVerbasF(x1).campo3
            locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locListaVerbasF(x1).campo4
            locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locListaVerbasF(x1).campo5
            locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locListaVerbasF(x1).campo6
            locVerbasAux(UBound6(locVerbasAux, 1)).campo7 = locListaVerbasF(x1).campo7
        Next
        ValDivisor = Val(CStr(UBound6(locVerbasAux, 1) / 2 + 1 / 2))
        ReDim locListaVerbasF(ValDivisor)
        i = 0

        x3 = UBound6(locVerbasAux, 1)
        For x1 = 1 To x3
            If x1 <= ValDivisor Then
                i = i + 1
                locListaVerbasF(i).campo1 = locVerbasAux(x1).campo1
                locListaVerbasF(i).campo2 = locVerbasAux(x1).campo2
                locListaVerbasF(i).campo3 = locVerbasAux(x1).campo3
                locListaVerbasF(i).campo4 = locVerbasAux(x1).campo4
                locListaVerbasF(i).campo5 = locVerbasAux(x1).campo5
                locListaVerbasF(i).campo6 = locVerbasAux(x1).campo6
                locListaVerbasF(i).campo7 = locVerbasAux(x1).campo7
            End If
        Next
        i = 0
        tamP = UBound6(locVerbasAux, 1)
        For x1 = 1 To tamP
            If x1 > ValDivisor Then
                i = i + 1
                ' Exit For here only ends the last loop, so nothing later is skipped.
                If i > UBound6(locListaVerbasF, 1) Then Exit For
                locListaVerbasF(i).campo8 = locVerbasAux(x1).campo1
                locListaVerbasF(i).campo9 = locVerbasAux(x1).campo2
                locListaVerbasF(i).campo10 = locVerbasAux(x1).campo3
                locListaVerbasF(i).campo11 = locVerbasAux(x1).campo4
                locListaVerbasF(i).campo12 = locVerbasAux(x1).campo5
                locListaVerbasF(i).campo13 = locVerbasAux(x1).campo6
                locListaVerbasF(i).campo14 = locVerbasAux(x1).campo7

            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds locVerbasQuebraClass and locTotCargoF from locVerbasQuebra, choosing entries by
    ''' tpVerba: P, V and D become PROV, VANT and DESC, and a tpVerba starting with F becomes FORM.
    ''' Left-column fields are campo1–campo5 and right-column fields are campo6–campo10.
    ''' </summary>
    Private Sub ClassificaArrayVerbaCargo()

        ' Local list that collects the P, V and D entries, in that order, after each group has
        ' passed through ClassificaArray.
        Dim locListaVerbasConf() As typQualquer
        Dim x1, i As Short

        ReDim locVerbasAux(0)
        LocNrProv = 0
        LocNrDesc = 0

        Dim varTam As Short

        varTam = UBound6(locVerbasQuebra, 1)
        For x1 = 1 To varTam
            If locVerbasQuebra(x1).tpVerba = "P" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = CStr(locVerbasQuebra(x1).cdverba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                ' The description is cut to 22 characters; code, value and complement are stored
                ' as text via CStr.
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = VB.Left(locVerbasQuebra(x1).dsVerba, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = CStr(locVerbasQuebra(x1).vlVerba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = CStr(locVerbasQuebra(x1).vlComplementoNr)
            End If
        Next x1

        ' ClassificaArray is given the group letter while locVerbasAux holds only that group. The
        ' order read back in the next loop is whatever locVerbasAux holds after the call.
        ClassificaArray("P")
        ReDim locListaVerbasConf(0)

        varTam = UBound6(locVerbasAux, 1)
        For x1 = 1 To varTam
            ReDim Preserve locListaVerbasConf(UBound6(locListaVerbasConf, 1) + 1)
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo1 = locVerbasAux(x1).campo1
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo2 = "PROV"
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo3 = VB.Left(locVerbasAux(x1).campo3, 22)
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo4 = locVerbasAux(x1).campo4
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo5 = locVerbasAux(x1).campo5
        Next

        ' locVerbasAux is cleared before each group, so ClassificaArray sees one group at a time.
        ReDim locVerbasAux(0)
        varTam = UBound6(locVerbasQuebra, 1)
        For x1 = 1 To varTam
            If locVerbasQuebra(x1).tpVerba = "V" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = CStr(locVerbasQuebra(x1).cdverba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = VB.Left(locVerbasQuebra(x1).dsVerba, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = CStr(locVerbasQuebra(x1).vlVerba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = CStr(locVerbasQuebra(x1).vlComplementoNr)
            End If
        Next x1

        ClassificaArray("V")

        varTam = UBound6(locVerbasAux, 1)
        For x1 = 1 To varTam
            ReDim Preserve locListaVerbasConf(UBound6(locListaVerbasConf, 1) + 1)
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo1 = locVerbasAux(x1).campo1
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo2 = "VANT"
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo3 = VB.Left(locVerbasAux(x1).campo3, 22)
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo4 = locVerbasAux(x1).campo4
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo5 = locVerbasAux(x1).campo5
        Next

        ReDim locVerbasAux(0)

        varTam = UBound6(locVerbasQuebra, 1)
        For x1 = 1 To varTam
            If locVerbasQuebra(x1).tpVerba = "D" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = CStr(locVerbasQuebra(x1).cdverba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = VB.Left(locVerbasQuebra(x1).dsVerba, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = CStr(locVerbasQuebra(x1).vlVerba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = CStr(locVerbasQuebra(x1).vlComplementoNr)
            End If
        Next x1

        ClassificaArray("D")

        varTam = UBound6(locVerbasAux, 1)
        For x1 = 1 To varTam
            ReDim Preserve locListaVerbasConf(UBound6(locListaVerbasConf, 1) + 1)
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo1 = locVerbasAux(x1).campo1
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo2 = "DESC"
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo3 = VB.Left(locVerbasAux(x1).campo3, 22)
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo4 = locVerbasAux(x1).campo4
            locListaVerbasConf(UBound6(locListaVerbasConf, 1)).campo5 = locVerbasAux(x1).campo5
        Next

        Dim ValItem As Short
        Dim locItemAux As New VB6FixedString(4)
        ' The counts are recomputed from locListaVerbasConf only in the checked branch; when
        ' unchecked they stay 0 after this routine.
        LocProv = 0
        LocDesc = 0
        If chkLado.Value = CheckBoxConstants.vbChecked Then
            Dim varTam6 As Short

            varTam6 = UBound6(locListaVerbasConf, 1)
            For x1 = 1 To varTam6
                ' Anything not DESC counts toward LocProv, so PROV and VANT share the left column.
                If locListaVerbasConf(x1).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
            Next
            If LocDesc > LocProv Then
                i = LocDesc
            Else
                i = LocProv
            End If
            ' Rows are sized from the larger count so both columns fit.
            ReDim locVerbasQuebraClass(Val(CStr(i * 2 / 2 + 1 / 2)))
            ' i becomes the split point: the first LocProv entries go left and the DESC entries go
            ' right.
            i = LocProv
        Else
            ' Same half split as in ClassificaArrayVerba. For example, 7 entries give 7/2+1/2 = 4
            ' rows, with entries 5–7 on the right of rows 1–3.
            i = Val(CStr(UBound6(locListaVerbasConf, 1) / 2 + 1 / 2))
            ReDim locVerbasQuebraClass(i)
        End If

        varTam = UBound6(locListaVerbasConf, 1)
        For x1 = 1 To varTam
            If x1 <= i Then
                ValItem = ValItem + 1
                locVerbasQuebraClass(ValItem).campo1 = locListaVerbasConf(x1).campo1
                ' The group label goes only on the first row of its group, in campo2 on the left
                ' and campo7 on the right.
                If locItemAux.Value <> locListaVerbasConf(x1).campo2 Then
                    locVerbasQuebraClass(ValItem).campo2 = locListaVerbasConf(x1).campo2
                    locItemAux.Value = locListaVerbasConf(x1).campo2
                End If
                locVerbasQuebraClass(ValItem).campo3 = locListaVerbasConf(x1).campo3
                locVerbasQuebraClass(ValItem).campo4 = locListaVerbasConf(x1).campo4
                locVerbasQuebraClass(ValItem).campo5 = locListaVerbasConf(x1).campo5
            End If
        Next
        ValItem = 0
        ' Clearing locItemAux forces the first right-column row to carry its label even when its
        ' group matches the last left-column group.
        locItemAux.Value = ""

        varTam = UBound6(locListaVerbasConf, 1)
        For x1 = 1 To varTam
            If x1 > i Then
                ValItem = ValItem + 1
                ' Returning here also skips building locTotCargoF, which then keeps whatever it
                ' held before this call.
                If ValItem > UBound6(locVerbasQuebraClass, 1) Then Exit Sub
                locVerbasQuebraClass(ValItem).campo6 = locListaVerbasConf(x1).campo1
                If locItemAux.Value <> locListaVerbasConf(x1).campo2 Then
                    locVerbasQuebraClass(ValItem).campo7 = locListaVerbasConf(x1).campo2
                    locItemAux.Value = locListaVerbasConf(x1).campo2
                End If
                locVerbasQuebraClass(ValItem).campo8 = locListaVerbasConf(x1).campo3
                locVerbasQuebraClass(ValItem).campo9 = locListaVerbasConf(x1).campo4
                locVerbasQuebraClass(ValItem).campo10 = locListaVerbasConf(x1).campo5
            End If
        Next

        ReDim locVerbasAux(0)

        Dim varTam1 As Short

        varTam1 = UBound6(locVerbasQuebra, 1)
        For x1 = 1 To varTam1
            ' Only the first character of tpVerba is tested for F, whereas the P, V and D tests
            ' above compare the whole value.
            If Mid(locVerbasQuebra(x1).tpVerba, 1, 1) = "F" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = CStr(locVerbasQuebra(x1).cdverba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = VB.Left(locVerbasQuebra(x1).dsVerba, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = CStr(locVerbasQuebra(x1).vlVerba)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = CStr(locVerbasQuebra(x1).vlComplementoNr)
            End If
        Next x1

        ClassificaArray("F")
        ' FORM entries are always split in half, whatever chkLado holds, and every row carries the
        ' FORM code in campo2 and campo7.
        i = Val(CStr(UBound6(locVerbasAux, 1) / 2 + 1 / 2))
        ReDim locTotCargoF(i)
        ValItem = 0
        varTam = UBound6(locVerbasAux, 1)
        For x1 = 1 To varTam
            If x1 <= i Then
                ValItem = ValItem + 1
                locTotCargoF(ValItem).campo1 = locVerbasAux(x1).campo1
                locTotCargoF(ValItem).campo2 = locVerbasAux(x1).campo2
                locTotCargoF(ValItem).campo3 = locVerbasAux(x1).campo3
                locTotCargoF(ValItem).campo4 = locVerbasAux(x1).campo4
                locTotCargoF(ValItem).campo5 = locVerbasAux(x1).campo5
            End If
        Next
        ValItem = 0

        varTam = UBound6(locVerbasAux, 1)
        For x1 = 1 To varTam
            If x1 > i Then
                ValItem = ValItem + 1
                ' Exit For ends only this loop, the last step of the routine.
                If ValItem > UBound6(locTotCargoF, 1) Then Exit For
                locTotCargoF(ValItem).campo6 = locVerbasAux(x1).campo1
                locTotCargoF(ValItem).campo7 = locVerbasAux(x1).campo2
                locTotCargoF(ValItem).campo8 = locVerbasAux(x1).campo3
                locTotCargoF(ValItem).campo9 = locVerbasAux(x1).campo4
                locTotCargoF(ValItem).campo10 = locVerbasAux(x1).campo5
            End If
        Next

    End Sub

End Class
