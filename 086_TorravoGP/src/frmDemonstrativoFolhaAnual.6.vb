' Rearranges the pay items in locVerbasQuebraD into two-column print rows. Items are grouped by
' type in a fixed order: P as PROV, V as VANT, D as DESC. Each group is gathered into the shared
' locVerbasAux array and passed to ClassificaArray, then read back from locVerbasAux and appended
' to a combined list. The combined list is then folded into locVerbasQuebraClass, where campo1–5
' hold the left column and campo6–10 the right. Items whose type starts with F go separately into
' locTotCargoF, folded the same way.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GP.Comum
Imports GP.DAO
Imports SULibrary

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    Private Sub ClassificaArrayVerbaCargoD()

        Dim LocAcuClass As Short
        ' Every work array leaves index 0 unused, so ReDim to 0 empties a list and UBound6 equals
        ' its item count. That is why every loop runs from 1.
        ReDim locVerbasAux(0)

        'Proventos
        LocNrProv = 0
        LocNrDesc = 0

        ' Only an exact tpVerba of "P" is taken here. Descriptions are cut to 22 characters to fit
        ' the printed column.
        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraD, 1)
            If locVerbasQuebraD(lnIndice).tpVerba = "P" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasQuebraD(lnIndice).cdverba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Strings.Left(locVerbasQuebraD(lnIndice).dsVerba, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasQuebraD(lnIndice).vlVerba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasQuebraD(lnIndice).vlComplementoNr
            End If
        Next
        ' ClassificaArray is called with the type letter while locVerbasAux holds only this group,
        ' and the loop below copies locVerbasAux as it stands afterwards. So any reordering it
        ' makes there becomes the printed order.
        Call ClassificaArray("P")

        ' Combined list in print order: all PROV rows, then VANT, then DESC. The side-by-side
        ' layout below depends on the DESC rows coming last.
        Dim locVerbasQuebraBD(0) As typQualquer
        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1) + 1)
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo1 = locVerbasAux(lnIndice).campo1
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo2 = "PROV"
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo3 = Strings.Left(locVerbasAux(lnIndice).campo3, 22)
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo4 = locVerbasAux(lnIndice).campo4
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo5 = locVerbasAux(lnIndice).campo5
        Next
        ' Cleared so the next group starts from an empty list rather than appending to the PROV
        ' rows.
        ReDim locVerbasAux(0)

        'Vantagens
        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraD, 1)
            If locVerbasQuebraD(lnIndice).tpVerba = "V" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasQuebraD(lnIndice).cdverba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Strings.Left(locVerbasQuebraD(lnIndice).dsVerba, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasQuebraD(lnIndice).vlVerba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasQuebraD(lnIndice).vlComplementoNr
            End If
        Next
        Call ClassificaArray("V")

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1) + 1)
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo1 = locVerbasAux(lnIndice).campo1
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo2 = "VANT"
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo3 = Strings.Left(locVerbasAux(lnIndice).campo3, 22)
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo4 = locVerbasAux(lnIndice).campo4
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo5 = locVerbasAux(lnIndice).campo5
        Next
        ReDim locVerbasAux(0)

        'Descontos
        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraD, 1)
            If locVerbasQuebraD(lnIndice).tpVerba = "D" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasQuebraD(lnIndice).cdverba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Strings.Left(locVerbasQuebraD(lnIndice).dsVerba, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasQuebraD(lnIndice).vlVerba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasQuebraD(lnIndice).vlComplementoNr
            End If
        Next
        Call ClassificaArray("D")

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1) + 1)
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo1 = locVerbasAux(lnIndice).campo1
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo2 = "DESC"
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo3 = Strings.Left(locVerbasAux(lnIndice).campo3, 22)
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo4 = locVerbasAux(lnIndice).campo4
            locVerbasQuebraBD(VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)).campo5 = locVerbasAux(lnIndice).campo5
        Next

        'locVerbasQuebraBD  agora esta com o credito e o debito
        Dim locProvDes As New VB6FixedString(4)
        LocProv = 0
        LocDesc = 0

        If chkLado.Value = 1 Then

            For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)
                If locVerbasQuebraBD(lnIndice).campo2 = "DESC" Then
                    LocDesc += 1
                Else
                    LocProv += 1
                End If
            Next

            If LocDesc > LocProv Then
                LocAcuClass = LocDesc
            Else
                LocAcuClass = LocProv
            End If

            ReDim locVerbasQuebraClass(Val(CStr((LocAcuClass * 2 / 2) + 0.5)))
            ' Reused as the split point, set to the credit count. Because credits precede
            ' descontos in locVerbasQuebraBD, rows 1..LocProv go left and the rest go right.
            LocAcuClass = LocProv

        Else

            ' Otherwise the combined list is split in half, with the left column taking the larger
            ' half. Example: 7 rows give 7/2 + 0.5 = 4, so rows 1–4 go left and rows 5–7 go right.
            LocAcuClass = Val(CStr((VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1) / 2) + 0.5))
            ReDim locVerbasQuebraClass(LocAcuClass)

        End If

        Dim indClass As Short = 0

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)
            If lnIndice <= LocAcuClass Then
                indClass += 1
                locVerbasQuebraClass(indClass).campo1 = locVerbasQuebraBD(lnIndice).campo1
                ' The group label is written only on the first row of each group, so it appears
                ' once per block. locProvDes holds the last label written and is four characters
                ' wide, the same length as every label.
                If locProvDes.Value <> locVerbasQuebraBD(lnIndice).campo2 Then
                    locVerbasQuebraClass(indClass).campo2 = locVerbasQuebraBD(lnIndice).campo2
                    locProvDes.Value = locVerbasQuebraBD(lnIndice).campo2
                End If
                locVerbasQuebraClass(indClass).campo3 = locVerbasQuebraBD(lnIndice).campo3
                locVerbasQuebraClass(indClass).campo4 = locVerbasQuebraBD(lnIndice).campo4
                locVerbasQuebraClass(indClass).campo5 = locVerbasQuebraBD(lnIndice).campo5
            End If
        Next lnIndice

        indClass = 0
        ' Reset so the right column writes its own first label, even when its first row continues
        ' the group that ended the left column.
        locProvDes.Value = ""

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraBD, 1)
            If lnIndice > LocAcuClass Then
                indClass += 1
                ' Stops once the right column has no free line. This returns from the whole
                ' routine, so on this path the FORM block below is not rebuilt.
                If indClass > VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1) Then
                    Exit Sub
                End If
                locVerbasQuebraClass(indClass).campo6 = locVerbasQuebraBD(lnIndice).campo1
                If locProvDes.Value <> locVerbasQuebraBD(lnIndice).campo2 Then
                    locVerbasQuebraClass(indClass).campo7 = locVerbasQuebraBD(lnIndice).campo2
                    locProvDes.Value = locVerbasQuebraBD(lnIndice).campo2
                End If
                locVerbasQuebraClass(indClass).campo8 = locVerbasQuebraBD(lnIndice).campo3
                locVerbasQuebraClass(indClass).campo9 = locVerbasQuebraBD(lnIndice).campo4
                locVerbasQuebraClass(indClass).campo10 = locVerbasQuebraBD(lnIndice).campo5
            End If
        Next

        'Funcao
        ReDim locVerbasAux(0)

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraD, 1)
            ' Only the first character of tpVerba is tested here, unlike the exact matches above,
            ' so any type beginning with F is included.
            If Mid(locVerbasQuebraD(lnIndice).tpVerba, 1, 1) = "F" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasQuebraD(lnIndice).cdverba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Strings.Left(locVerbasQuebraD(lnIndice).dsVerba, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasQuebraD(lnIndice).vlVerba
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasQuebraD(lnIndice).vlComplementoNr
            End If
        Next
        ' Same contract as the other groups: the ordering applied to locVerbasAux with letter "F"
        ' is the order used below.
        Call ClassificaArray("F")

        ' Same half split as the unchecked case, with no chkLado option for this block. Example: 5
        ' items give 5/2 + 0.5 = 3, so 3 go left and 2 go right.
        LocAcuClass = Val(CStr((VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2) + 0.5))
        ReDim locTotCargoF(LocAcuClass)

        indClass = 0

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If lnIndice <= LocAcuClass Then
                indClass += 1
                locTotCargoF(indClass).campo1 = locVerbasAux(lnIndice).campo1
                ' Unlike locVerbasQuebraClass, every row here carries the FORM label, not only the
                ' first of the block.
                locTotCargoF(indClass).campo2 = locVerbasAux(lnIndice).campo2
                locTotCargoF(indClass).campo3 = locVerbasAux(lnIndice).campo3
                locTotCargoF(indClass).campo4 = locVerbasAux(lnIndice).campo4
                locTotCargoF(indClass).campo5 = locVerbasAux(lnIndice).campo5
            End If
        Next

        indClass = 0

        For lnIndice As Short = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If lnIndice > LocAcuClass Then
                indClass += 1
                ' Guards against the right half outrunning the array. Here only the loop ends, so
                ' the routine still reaches its normal end.
                If indClass > VB6ArrayMethods.UBound6(locTotCargoF, 1) Then
                    Exit For
                End If
                locTotCargoF(indClass).campo6 = locVerbasAux(lnIndice).campo1
                locTotCargoF(indClass).campo7 = locVerbasAux(lnIndice).campo2
                locTotCargoF(indClass).campo8 = locVerbasAux(lnIndice).campo3
                locTotCargoF(indClass).campo9 = locVerbasAux(lnIndice).campo4
                locTotCargoF(indClass).campo10 = locVerbasAux(lnIndice).campo5
            End If
        Next

    End Sub

End Class
