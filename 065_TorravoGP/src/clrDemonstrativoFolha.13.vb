' Turns the item list in locVerbasQuebra into two-column row arrays kept on the class.
' ClassificaArrayVerbaCargoNovo first expands each item into up to three records: its own value
' and up to two rectification values. It then regroups them as PROV, VANT and DESC, passing each
' group to ClassificaArray through the shared locVerbasAux array before appending it to a local
' list. That list is spread over the left fields (campo1–campo6, campo15) and right fields
' (campo7–campo12, campo30) of locVerbasQuebraClass, split by group or by count depending on
' chkLado. Records of type F go through the same steps separately and end up in locTotCargoF.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador

    ''' <summary>
    ''' Expects locVerbasQuebra to be filled from index 1. Element 0 of every array built here stays
    ''' unused. Each call overwrites locVerbasAux, LocProv, LocDesc and locVerbasQuebraClass, and
    ''' normally locTotCargoF.
    ''' </summary>
    Private Sub ClassificaArrayVerbaCargoNovo()

        Dim i, W, k As Short
        Dim locVerbasQ() As typQualquer
        Dim locVerbasAux01() As typQualquer

        ' Every append below grows the array to UBound6 + 1 and writes the new last slot, so
        ' starting from bound 0 puts the first record at index 1.
        ReDim locVerbasAux(0)
        ReDim locVerbasAux01(0)
        LocNrProv = 0
        LocNrDesc = 0

        For i = 1 To UBound6(locVerbasQuebra, 1)
            ' The item's own value keeps its original type, gets a blank campo5 and has its
            ' description cut to 22 characters.
            If locVerbasQuebra(i).vlVerba > 0 Then
                ReDim Preserve locVerbasAux01(UBound6(locVerbasAux01, 1) + 1)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo1 = locVerbasQuebra(i).cdverba
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo2 = locVerbasQuebra(i).tpVerba
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo3 = Left(locVerbasQuebra(i).dsVerba, 22)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo4 = locVerbasQuebra(i).vlVerba
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo5 = " "
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo6 = locVerbasQuebra(i).vlComplementoNr
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo15 = locVerbasQuebra(i).tpCalculo
            End If
            ' The first rectification value is filed under D unless the item's type is F, and is
            ' flagged "D" in campo5. An item with vlVerba 100 and vlRetificacao(1) 20 therefore
            ' yields two records: the original type with 100, and type D with 20.
            If locVerbasQuebra(i).vlRetificacao(1) > 0 Then
                ReDim Preserve locVerbasAux01(UBound6(locVerbasAux01, 1) + 1)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo1 = locVerbasQuebra(i).cdverba
                If locVerbasQuebra(i).tpVerba = "F" Then
                    locVerbasAux01(UBound6(locVerbasAux01, 1)).campo2 = "F"
                Else
                    locVerbasAux01(UBound6(locVerbasAux01, 1)).campo2 = "D"
                End If
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo3 = Left(locVerbasQuebra(i).dsVerba, 22)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo4 = locVerbasQuebra(i).vlRetificacao(1)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo5 = "D"
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo6 = locVerbasQuebra(i).vlComplRetificacao(1)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo15 = locVerbasQuebra(i).tpCalculo
            End If
            ' The second rectification value is filed under P unless the item's type is F, and is
            ' flagged "C" in campo5, so it lands in the PROV group.
            If locVerbasQuebra(i).vlRetificacao(2) > 0 Then
                ReDim Preserve locVerbasAux01(UBound6(locVerbasAux01, 1) + 1)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo1 = locVerbasQuebra(i).cdverba
                If locVerbasQuebra(i).tpVerba = "F" Then
                    locVerbasAux01(UBound6(locVerbasAux01, 1)).campo2 = "F"
                Else
                    locVerbasAux01(UBound6(locVerbasAux01, 1)).campo2 = "P"
                End If
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo3 = Left(locVerbasQuebra(i).dsVerba, 22)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo4 = locVerbasQuebra(i).vlRetificacao(2)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo5 = "C"
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo6 = locVerbasQuebra(i).vlComplRetificacao(2)
                locVerbasAux01(UBound6(locVerbasAux01, 1)).campo15 = locVerbasQuebra(i).tpCalculo
            End If
        Next

        ' Only types P, V, D and F are picked up from here on. A record of any other type in
        ' locVerbasAux01 reaches neither output array.
        For i = 1 To UBound6(locVerbasAux01, 1)
            If locVerbasAux01(i).campo2 = "P" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAux01(i).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Left(locVerbasAux01(i).campo3, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAux01(i).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAux01(i).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAux01(i).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasAux01(i).campo15
            End If
        Next
        ' The result is read back from locVerbasAux, so ClassificaArray must run after the group
        ' is loaded and before the copy into locVerbasQ.
        ClassificaArray("P")

        ' locVerbasQ collects the groups in the fixed order PROV, VANT, DESC. The chkLado split
        ' below relies on DESC coming last.
        ReDim locVerbasQ(0)
        For i = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasQ(UBound6(locVerbasQ, 1) + 1)
            locVerbasQ(UBound6(locVerbasQ, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasQ(UBound6(locVerbasQ, 1)).campo2 = "PROV"
            locVerbasQ(UBound6(locVerbasQ, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasQ(UBound6(locVerbasQ, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasQ(UBound6(locVerbasQ, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasQ(UBound6(locVerbasQ, 1)).campo6 = locVerbasAux(i).campo6
            locVerbasQ(UBound6(locVerbasQ, 1)).campo15 = locVerbasAux(i).campo15
        Next

        ' locVerbasAux is cleared before each group, so ClassificaArray only ever receives one
        ' group's records.
        ReDim locVerbasAux(0)
        For i = 1 To UBound6(locVerbasAux01, 1)
            If locVerbasAux01(i).campo2 = "V" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAux01(i).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Left(locVerbasAux01(i).campo3, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAux01(i).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAux01(i).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAux01(i).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasAux01(i).campo15
            End If
        Next
        ClassificaArray("V")

        For i = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasQ(UBound6(locVerbasQ, 1) + 1)
            locVerbasQ(UBound6(locVerbasQ, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasQ(UBound6(locVerbasQ, 1)).campo2 = "VANT"
            locVerbasQ(UBound6(locVerbasQ, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasQ(UBound6(locVerbasQ, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasQ(UBound6(locVerbasQ, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasQ(UBound6(locVerbasQ, 1)).campo6 = locVerbasAux(i).campo6
            locVerbasQ(UBound6(locVerbasQ, 1)).campo15 = locVerbasAux(i).campo15
        Next

        ReDim locVerbasAux(0)
        For i = 1 To UBound6(locVerbasAux01, 1)
            If locVerbasAux01(i).campo2 = "D" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAux01(i).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Left(locVerbasAux01(i).campo3, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAux01(i).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAux01(i).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAux01(i).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasAux01(i).campo15
            End If
        Next

        ClassificaArray("D")

        For i = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasQ(UBound6(locVerbasQ, 1) + 1)
            locVerbasQ(UBound6(locVerbasQ, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasQ(UBound6(locVerbasQ, 1)).campo2 = "DESC"
            locVerbasQ(UBound6(locVerbasQ, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasQ(UBound6(locVerbasQ, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasQ(UBound6(locVerbasQ, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasQ(UBound6(locVerbasQ, 1)).campo6 = locVerbasAux(i).campo6
            locVerbasQ(UBound6(locVerbasQ, 1)).campo15 = locVerbasAux(i).campo15
        Next

        ' Remembers the last group label written to a column. It is four characters wide to hold
        ' PROV, VANT or DESC.
        Dim vltp As VB6FixedString
        vltp = New VB6FixedString(4)

        LocProv = 0
        LocDesc = 0
        ' With chkLado set, PROV and VANT fill the left column and DESC the right. Otherwise the
        ' combined list is simply cut in half by count.
        If chkLado.Value = 1 Then
            For i = 1 To UBound6(locVerbasQ, 1)
                If locVerbasQ(i).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
            Next

            ' W takes the longer side so the row array can hold whichever column is taller.
            If LocDesc > LocProv Then
                W = LocDesc
            Else
                W = LocProv
            End If

            ' The row count comes out at least W, so neither column runs past the array.
            ReDim locVerbasQuebraClass(Val(W * 2 / 2 + 0.5))
            ' W is reused as the split point. Because locVerbasQ lists DESC last, the first
            ' LocProv records are exactly the PROV and VANT ones. Example: 5 PROV/VANT and 3 DESC
            ' give rows 1–5 on the left and rows 1–3 on the right.
            W = LocProv
        Else
            ' Example: 7 records give 7 / 2 + 0.5 = 4, so records 1–4 go to the left column and
            ' records 5–7 fill right-hand rows 1–3.
            W = Val(UBound6(locVerbasQ, 1) / 2 + 0.5)
            ReDim locVerbasQuebraClass(W)
        End If

        ' k is a Short local starting at 0. It counts the rows filled in the left column,
        ' independently of i.
        For i = 1 To UBound6(locVerbasQ, 1)
            If i <= W Then
                k = k + 1
                locVerbasQuebraClass(k).campo1 = locVerbasQ(i).campo1
                ' The group label is written only on the first row of each group. Later rows of
                ' the same group leave campo2 untouched, so a label appears once per block.
                If vltp.Value <> locVerbasQ(i).campo2 Then
                    locVerbasQuebraClass(k).campo2 = locVerbasQ(i).campo2
                    vltp.Value = locVerbasQ(i).campo2
                End If
                locVerbasQuebraClass(k).campo3 = locVerbasQ(i).campo3
                locVerbasQuebraClass(k).campo4 = locVerbasQ(i).campo4
                locVerbasQuebraClass(k).campo5 = locVerbasQ(i).campo5
                locVerbasQuebraClass(k).campo6 = locVerbasQ(i).campo6
                locVerbasQuebraClass(k).campo15 = locVerbasQ(i).campo15
            End If
        Next

        ' The right column restarts at row 1 and label tracking starts over. The first right-hand
        ' group therefore shows its label even when it continues the last left-hand group.
        k = 0
        vltp.Value = ""

        For i = 1 To UBound6(locVerbasQ, 1)
            If i > W Then
                k = k + 1
                ' This guards against more right-hand records than rows. Leaving with Exit Sub
                ' here also skips the F section below, so locTotCargoF keeps whatever it held
                ' before.
                If k > UBound6(locVerbasQuebraClass, 1) Then
                    Exit Sub
                End If
                locVerbasQuebraClass(k).campo7 = locVerbasQ(i).campo1
                If vltp.Value <> locVerbasQ(i).campo2 Then
                    locVerbasQuebraClass(k).campo8 = locVerbasQ(i).campo2
                    vltp.Value = locVerbasQ(i).campo2
                End If
                locVerbasQuebraClass(k).campo9 = locVerbasQ(i).campo3
                locVerbasQuebraClass(k).campo10 = locVerbasQ(i).campo4
                locVerbasQuebraClass(k).campo11 = locVerbasQ(i).campo5
                locVerbasQuebraClass(k).campo12 = locVerbasQ(i).campo6
                locVerbasQuebraClass(k).campo30 = locVerbasQ(i).campo15
            End If
        Next

        ' F records get their own layout, independent of chkLado.
        ReDim locVerbasAux(0)

        For i = 1 To UBound6(locVerbasAux01, 1)
            ' Only the first character is tested, which catches F items from the own-value branch
            ' and from both rectification branches.
            If Mid(locVerbasAux01(i).campo2, 1, 1) = "F" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasAux01(i).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasAux01(i).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasAux01(i).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasAux01(i).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasAux01(i).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasAux01(i).campo15
            End If
        Next

        ClassificaArray("F")

        ' This is the same half split by count: 5 F records give 5 / 2 + 0.5 = 3, so 3 go in the
        ' left column and 2 in the right.
        W = Val(UBound6(locVerbasAux, 1) / 2 + 0.5)
        ReDim locTotCargoF(W)

        ' The left column counter is reset here, because k still holds the row count from the
        ' locVerbasQuebraClass fill above.
        k = 0
        For i = 1 To UBound6(locVerbasAux, 1)
            If i <= W Then
                k = k + 1
                locTotCargoF(k).campo1 = locVerbasAux(i).campo1
                ' Unlike locVerbasQuebraClass, the FORM label is copied onto every row, not just
                ' the first of the block.
                locTotCargoF(k).campo2 = locVerbasAux(i).campo2
                locTotCargoF(k).campo3 = locVerbasAux(i).campo3
                locTotCargoF(k).campo4 = locVerbasAux(i).campo4
                locTotCargoF(k).campo5 = locVerbasAux(i).campo5
                locTotCargoF(k).campo6 = locVerbasAux(i).campo6
                locTotCargoF(k).campo15 = locVerbasAux(i).campo15
            End If
        Next

        k = 0
        For i = 1 To UBound6(locVerbasAux, 1)
            If i > W Then
                k = k + 1
                ' Here an overflow only ends this loop rather than the method, since nothing
                ' follows it.
                If k > UBound6(locTotCargoF, 1) Then Exit For
                locTotCargoF(k).campo7 = locVerbasAux(i).campo1
                locTotCargoF(k).campo8 = locVerbasAux(i).campo2
                locTotCargoF(k).campo9 = locVerbasAux(i).campo3
                locTotCargoF(k).campo10 = locVerbasAux(i).campo4
                locTotCargoF(k).campo11 = locVerbasAux(i).campo5
                locTotCargoF(k).campo12 = locVerbasAux(i).campo6
                locTotCargoF(k).campo30 = locVerbasAux(i).campo15
            End If
        Next
    End Sub

End Class
