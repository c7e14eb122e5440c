' Turns one level column of LocVerbasNivel into two-column print rows. Each amount of a source row
' becomes a tagged line in a temporary list. The lines are regrouped by tag into PROV, VANT and
' DESC blocks, plus a separate FORM block. Each block is placed in the class field locVerbasAux,
' ClassificaArray is called, and the block is read back from that field, so fill, call and copy
' must stay in that order. The blocks are then split into left fields (campo1 to campo6) and right
' fields (campo7 to campo12) of locTotNivel and locTotNivelF, which are redimensioned without
' Preserve on each call.
Imports VBLibrary

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Nivel selects the column of LocVerbasNivel to read. Every list built here leaves slot 0
    ''' unused, so all loops, copies and row counters start at 1.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivel(ByVal Nivel)

        Dim i, j, LocReg As Short
        Dim locStr As VB6FixedString
        ' LocVerbasTemp keeps every kept amount as one line in source order, and LocVerbas holds
        ' the PROV, VANT and DESC lines regrouped by block.
        Dim LocVerbas() As typQualquer
        Dim LocVerbasTemp() As typQualquer

        ' locVerbasAux is not declared in this method, so it is shared with ClassificaArray's
        ' callers. It is reset here and again before each block.
        ReDim locVerbasAux(0)
        ReDim LocVerbasTemp(0)

        LocNrProv = 0
        LocNrDesc = 0

        ' Each source row can yield up to three lines: its own amount and one for each of the two
        ' vlRetificacao slots, and only amounts above zero are kept. campo2 carries the grouping
        ' letter, and campo5 marks the origin: a blank for the plain amount, D for slot 1, C for
        ' slot 2.
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)

            If LocVerbasNivel(i, Nivel).vlVerba > 0 Then
                ReDim Preserve LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1) + 1)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo1 = CStr(LocVerbasNivel(i, Nivel).cdverba)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo2 = LocVerbasNivel(i, Nivel).tpVerba
                ' Descriptions are cut to 22 characters here and again on every later copy.
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo3 = Strings.Left(LocVerbasNivel(i, Nivel).dsVerba, 22)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo4 = LocVerbasNivel(i, Nivel).vlVerba
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo5 = " "
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo6 = LocVerbasNivel(i, Nivel).vlComplementoNr
            End If

            ' Slot 1 is filed as D whatever the row's own type, unless the row is of type F, which
            ' keeps it in the FORM block. For example, a P row with vlRetificacao(1) = 50 yields a
            ' D line of 50 in the DESC block.
            If LocVerbasNivel(i, Nivel).vlRetificacao(1) > 0 Then
                ReDim Preserve LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1) + 1)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo1 = CStr(LocVerbasNivel(i, Nivel).cdverba)
                If LocVerbasNivel(i, Nivel).tpVerba = "F" Then
                    LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo2 = "F"
                Else
                    LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo2 = "D"
                End If
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo3 = Strings.Left(LocVerbasNivel(i, Nivel).dsVerba, 22)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo4 = LocVerbasNivel(i, Nivel).vlRetificacao(1)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo5 = "D"
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo6 = LocVerbasNivel(i, Nivel).vlComplementoNr
            End If

            ' Slot 2 is filed as P, so it lands among the PROV lines unless the row is of type F.
            If LocVerbasNivel(i, Nivel).vlRetificacao(2) > 0 Then
                ReDim Preserve LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1) + 1)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo1 = CStr(LocVerbasNivel(i, Nivel).cdverba)
                If LocVerbasNivel(i, Nivel).tpVerba = "F" Then
                    LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo2 = "F"
                Else
                    LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo2 = "P"
                End If
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo3 = Strings.Left(LocVerbasNivel(i, Nivel).dsVerba, 22)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo4 = LocVerbasNivel(i, Nivel).vlRetificacao(2)
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo5 = "C"
                LocVerbasTemp(VB6ArrayMethods.UBound6(LocVerbasTemp, 1)).campo6 = LocVerbasNivel(i, Nivel).vlComplementoNr
            End If

        Next

        ' Only P lines are taken here. Plain amounts whose type is not P, V, D or F match no
        ' block, so they are left out of every layout built here.
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasTemp, 1)

            If Trim(LocVerbasTemp(i).campo2) = "P" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LocVerbasTemp(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = LocVerbasTemp(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LocVerbasTemp(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LocVerbasTemp(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LocVerbasTemp(i).campo6

            End If

        Next

        ' The PROV block is read back from locVerbasAux after this call, so the call must follow
        ' the fill above and precede the copy below.
        ClassificaArray("P")

        ' LocVerbas is the combined list in block order PROV, VANT, DESC. The chkLado split below
        ' depends on this order, because it takes the first LocProv lines as the credit side.
        ReDim LocVerbas(0)
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1) + 1)
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo1 = locVerbasAux(i).campo1
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo2 = "PROV"
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo3 = Strings.Left(locVerbasAux(i).campo3, 22)
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo4 = locVerbasAux(i).campo4
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo5 = locVerbasAux(i).campo5
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo6 = locVerbasAux(i).campo6
        Next

        ' Reset before the VANT block so the PROV lines already copied out are not passed through
        ' ClassificaArray again.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasTemp, 1)

            If Trim(LocVerbasTemp(i).campo2) = "V" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LocVerbasTemp(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = LocVerbasTemp(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LocVerbasTemp(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LocVerbasTemp(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LocVerbasTemp(i).campo6

            End If

        Next

        ClassificaArray("V")

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1) + 1)
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo1 = locVerbasAux(i).campo1
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo2 = "VANT"
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo3 = Strings.Left(locVerbasAux(i).campo3, 22)
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo4 = locVerbasAux(i).campo4
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo5 = locVerbasAux(i).campo5
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo6 = locVerbasAux(i).campo6
        Next

        ' Same pattern for DESC, which is appended last.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasTemp, 1)

            If Trim(LocVerbasTemp(i).campo2) = "D" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LocVerbasTemp(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = LocVerbasTemp(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LocVerbasTemp(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LocVerbasTemp(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LocVerbasTemp(i).campo6

            End If

        Next

        ClassificaArray("D")

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1) + 1)
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo1 = locVerbasAux(i).campo1
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo2 = "DESC"
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo3 = Strings.Left(locVerbasAux(i).campo3, 22)
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo4 = locVerbasAux(i).campo4
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo5 = locVerbasAux(i).campo5
            LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1)).campo6 = locVerbasAux(i).campo6
        Next

        ' locStr holds the last group label written. Its width of 4 matches the four-letter
        ' labels, so the comparisons below see the label itself.
        locStr = New VB6FixedString(4)
        LocProv = 0
        LocDesc = 0

        ' There are two layouts. With chkLado set, PROV and VANT lines fill the left fields and
        ' DESC lines the right fields. Otherwise the combined list is cut in half.
        If chkLado.Value = 1 Then
            For i = 1 To VB6ArrayMethods.UBound6(LocVerbas, 1)
                If LocVerbas(i).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
            Next

            ' The rows must fit the longer side; for example, 5 credit lines and 3 DESC lines need
            ' 5 rows.
            If LocDesc > LocProv Then
                j = LocDesc
            Else
                j = LocProv
            End If

            ' The array is sized from the larger count. j is then set to the credit count, so the
            ' left pass takes exactly the PROV and VANT lines.
            ReDim locTotNivel(Val(CStr(j * 2 / 2 + 0.5)))
            j = LocProv
        Else
            j = Val(CStr(VB6ArrayMethods.UBound6(LocVerbas, 1) / 2 + 0.5))
            ReDim locTotNivel(j)
        End If

        ' LocReg starts at 0 as a fresh local, and each line up to j fills the left fields of the
        ' next row.
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbas, 1)

            If i <= j Then
                LocReg = LocReg + 1
                locTotNivel(LocReg).campo1 = LocVerbas(i).campo1
                ' The group label is written only on the first row of each block. Later rows of
                ' the same block keep an empty campo2.
                If locStr.Value <> LocVerbas(i).campo2 Then
                    locTotNivel(LocReg).campo2 = LocVerbas(i).campo2
                    locStr.Value = LocVerbas(i).campo2
                End If
                locTotNivel(LocReg).campo3 = LocVerbas(i).campo3
                locTotNivel(LocReg).campo4 = LocVerbas(i).campo4
                locTotNivel(LocReg).campo5 = LocVerbas(i).campo5
                locTotNivel(LocReg).campo6 = LocVerbas(i).campo6
            End If

        Next

        ' The right side restarts at row 1, and clearing locStr makes its first block label appear
        ' even if it matches the last label on the left.
        LocReg = 0
        locStr.Value = ""
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbas, 1)
            If i > j Then
                LocReg = LocReg + 1
                ' Guard for a right side longer than the rows sized above. Leaving with Exit Sub
                ' also skips the FORM layout below, so locTotNivelF is not rebuilt by this call.
                If LocReg > VB6ArrayMethods.UBound6(locTotNivel, 1) Then
                    Exit Sub
                End If
                locTotNivel(LocReg).campo7 = LocVerbas(i).campo1
                If locStr.Value <> LocVerbas(i).campo2 Then
                    locTotNivel(LocReg).campo8 = LocVerbas(i).campo2
                    locStr.Value = LocVerbas(i).campo2
                End If
                locTotNivel(LocReg).campo9 = LocVerbas(i).campo3
                locTotNivel(LocReg).campo10 = LocVerbas(i).campo4
                locTotNivel(LocReg).campo11 = LocVerbas(i).campo5
                locTotNivel(LocReg).campo12 = LocVerbas(i).campo6
            End If
        Next


        ' FORM lines get their own array, locTotNivelF, and are always cut in half whatever
        ' chkLado holds.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasTemp, 1)

            If Trim(LocVerbasTemp(i).campo2) = "F" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LocVerbasTemp(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = LocVerbasTemp(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LocVerbasTemp(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LocVerbasTemp(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LocVerbasTemp(i).campo6

            End If

        Next

        ' As with the other blocks, the FORM lines are read back from locVerbasAux after this
        ' call.
        ClassificaArray("F")

        ' This uses the same rounded-up half as above; for example, 3 FORM lines give j = 2,
        ' leaving one line for the right side.
        j = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))

        ReDim locTotNivelF(j)

        LocReg = 0
        ' Unlike locTotNivel, every row here carries the FORM label, since there is no locStr
        ' check.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i <= j Then
                LocReg = LocReg + 1
                locTotNivelF(LocReg).campo1 = locVerbasAux(i).campo1
                locTotNivelF(LocReg).campo2 = locVerbasAux(i).campo2
                locTotNivelF(LocReg).campo3 = locVerbasAux(i).campo3
                locTotNivelF(LocReg).campo4 = locVerbasAux(i).campo4
                locTotNivelF(LocReg).campo5 = locVerbasAux(i).campo5
                locTotNivelF(LocReg).campo6 = locVerbasAux(i).campo6
            End If
        Next

        LocReg = 0
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i > j Then
                LocReg = LocReg + 1
                ' Exit For only ends this loop, which is the last step of the method.
                If LocReg > VB6ArrayMethods.UBound6(locTotNivelF, 1) Then
                    Exit For
                End If
                locTotNivelF(LocReg).campo7 = locVerbasAux(i).campo1
                locTotNivelF(LocReg).campo8 = locVerbasAux(i).campo2
                locTotNivelF(LocReg).campo9 = locVerbasAux(i).campo3
                locTotNivelF(LocReg).campo10 = locVerbasAux(i).campo4
                locTotNivelF(LocReg).campo11 = locVerbasAux(i).campo5
                locTotNivelF(LocReg).campo12 = locVerbasAux(i).campo6
            End If
        Next


    End Sub
End Class
