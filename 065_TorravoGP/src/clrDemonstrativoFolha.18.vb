' Turns the per-level pay items in LocVerbasNivelCT into the two-column layouts kept in the
' instance arrays locTotNivel, locTotNivelF and locTotNivel13Salario.
' ClassificaArrayVerbaNivelConsTutelar first flattens each item and its retificação amounts into
' locVerbasTotal rows. It then gathers one type letter at a time into the shared buffer
' locVerbasAux, calling ClassificaArray with that letter between gathering and reading back, and
' tags each group with a four-letter label. Each finished list is split so its first part fills
' campo1 to campo6 and campo15 of the output rows, and the rest fills campo7 to campo12 and
' campo30 of the same rows.
Imports PCSComum
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.AcessoDados
Imports GP.Dominio

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Nivel is untyped and serves only as the second index into LocVerbasNivelCT, so one call
    ''' handles one level. Every array here is used from index 1. Each one starts with ReDim to
    ''' bound 0 and grows by one per entry, leaving slot 0 unused. Every loop runs 1 To UBound6, so
    ''' a group with no rows just produces nothing. When no item has a positive amount, each output
    ''' array ends with bound 0.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivelConsTutelar(ByVal Nivel)
        Dim i As Short
        Dim j As Short
        ' Flat list with one row per positive amount. campo2 holds the type letter, campo5 holds a
        ' blank, D or C mark, and campo15 holds the calculation type as text.
        Dim locVerbasTotal() As typQualquer
        ' Holds the main-section rows in the fixed order PROV, then VANT, then DESC. The column
        ' split below relies on this order.
        Dim locVerbasProv() As typQualquer

        ' Reused for each list as the number of rows placed in the left column.
        Dim locTotProv As Short

        ' Four characters, the length of every group tag. It holds the last tag written, so a tag
        ' is printed only on the first row of its group.
        Dim tpAux As VB6FixedString   '97410

        ' locVerbasAux is a class field that is also visible to ClassificaArray. It is cleared
        ' here so rows left over from an earlier call cannot reach the first group.
        ReDim locVerbasAux(0)
        ReDim locVerbasTotal(0)

        ' These two class fields are only reset in this method; nothing here counts into them.
        LocNrProv = 0
        LocNrDesc = 0

        ' One source row can add up to three entries: the normal amount, retificação slot 1 and
        ' retificação slot 2. Each is added only when it is greater than zero, so a row of zeros
        ' adds nothing.
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelCT, 1)
            If LocVerbasNivelCT(i, Nivel).vlverba > 0 Then
                ReDim Preserve locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1) + 1)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo1 = CStr(LocVerbasNivelCT(i, Nivel).cdverba)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo2 = LocVerbasNivelCT(i, Nivel).tpVerba
                ' Descriptions are cut to 22 characters. Amounts are stored as text through CStr,
                ' so their format follows the current culture.
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo3 = (Left(LocVerbasNivelCT(i, Nivel).dsVerba, 22))
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo4 = CStr(LocVerbasNivelCT(i, Nivel).vlverba)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo5 = " "
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo6 = LocVerbasNivelCT(i, Nivel).vlComplementoNr
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo15 = CStr(LocVerbasNivelCT(i, Nivel).tpCalculo)
            End If
            ' Slot 1 is listed as a discount, with type D and mark D, unless the item is type F.
            ' Type F items keep F, so the entry still lands in the FORM group. The complement here
            ' comes from vlComplRetificacao(1), not vlComplementoNr.
            If LocVerbasNivelCT(i, Nivel).vlRetificacao(1) > 0 Then
                ReDim Preserve locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1) + 1)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo1 = CStr(LocVerbasNivelCT(i, Nivel).cdverba)
                If LocVerbasNivelCT(i, Nivel).tpVerba = "F" Then
                    locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo2 = "F"
                Else
                    locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo2 = "D"
                End If
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo3 = (Left(LocVerbasNivelCT(i, Nivel).dsVerba, 22))
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo4 = CStr(LocVerbasNivelCT(i, Nivel).vlRetificacao(1))
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo5 = "D"
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo6 = LocVerbasNivelCT(i, Nivel).vlComplRetificacao(1)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo15 = CStr(LocVerbasNivelCT(i, Nivel).tpCalculo)
            End If
            ' Slot 2 mirrors slot 1 but is listed as a provento, with type P and mark C. Example:
            ' a type V item with vlverba 100, vlRetificacao(1) 20 and vlRetificacao(2) 5 gives
            ' three rows, typed V, D and P.
            If LocVerbasNivelCT(i, Nivel).vlRetificacao(2) > 0 Then
                ReDim Preserve locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1) + 1)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo1 = CStr(LocVerbasNivelCT(i, Nivel).cdverba)
                If LocVerbasNivelCT(i, Nivel).tpVerba = "F" Then
                    locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo2 = "F"
                Else
                    locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo2 = "P"
                End If
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo3 = (Left(LocVerbasNivelCT(i, Nivel).dsVerba, 22))
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo4 = CStr(LocVerbasNivelCT(i, Nivel).vlRetificacao(2))
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo5 = "C"
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo6 = LocVerbasNivelCT(i, Nivel).vlComplRetificacao(2)
                locVerbasTotal(VB6ArrayMethods.UBound6(locVerbasTotal, 1)).campo15 = CStr(LocVerbasNivelCT(i, Nivel).tpCalculo)
            End If
        Next i

        ' Gathers only the P rows. Trim lets a padded type letter still match.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "P" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next

        ' This call comes after locVerbasAux holds only this group and before the group is copied
        ' out. Any change it makes to that shared array therefore decides the order of the copied
        ' rows.
        ClassificaArray("P")

        ' Emptied before the PROV, VANT and DESC groups are appended in that order. The chkLado
        ' branch depends on DESC rows coming last.
        ReDim locVerbasProv(0)

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1) + 1)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo2 = "PROV"
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo6 = locVerbasAux(i).campo6
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo15 = locVerbasAux(i).campo15  '97410
        Next

        ' Reset so the V group does not carry the P rows that were already copied.
        ReDim locVerbasAux(0)

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "V" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next

        ClassificaArray("V")

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1) + 1)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo2 = "VANT"
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo6 = locVerbasAux(i).campo6
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo15 = locVerbasAux(i).campo15  '97410
        Next

        ' Same gather, ClassificaArray and copy cycle as above, this time for discounts, which end
        ' up last in locVerbasProv.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "D" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next

        ClassificaArray("D")

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1) + 1)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo2 = "DESC"
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo6 = locVerbasAux(i).campo6
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo15 = locVerbasAux(i).campo15  '97410
        Next

        ' Created once the groups are built, so tag tracking for the left column starts fresh.
        tpAux = New VB6FixedString(4)

        ' LocProv and LocDesc are class fields that are reset here and counted only when chkLado
        ' is checked.
        LocProv = 0
        LocDesc = 0
        ' With chkLado checked, rows are split by kind: proventos and vantagens on the left,
        ' descontos on the right. Rows are counted by tag, DESC against all others, and
        ' locTotNivel is sized for the larger side so that both sides fit.
        If chkLado.Value = 1 Then
            For i = 1 To VB6ArrayMethods.UBound6(locVerbasProv, 1)
                If locVerbasProv(i).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
            Next
            If LocDesc > LocProv Then
                locTotProv = LocDesc
            Else
                locTotProv = LocProv
            End If
            ' locTotProv * 2 / 2 + 0.5 is the count plus one half, and CInt rounds halves to the
            ' nearest even number. A count of 3 gives 3.5 and a bound of 4; a count of 4 gives 4.5
            ' and a bound of 4. The bound is therefore never below the larger count.
            ReDim locTotNivel(CInt(Val(locTotProv * 2 / 2 + 0.5)))
            ' The left column takes exactly the first LocProv rows. Because DESC rows were
            ' appended last, these are all the PROV and VANT rows, and the LocDesc discount rows
            ' go to the right.
            locTotProv = LocProv
        Else
            ' Otherwise the list is simply halved: n / 2 + 0.5 is rounded by CShort, which rounds
            ' .5 to even. 7 rows give 4.0, so 4 go left and 3 right. 6 rows give 3.5, so 4 left
            ' and 2 right. 8 rows give 4.5, so 4 left and 4 right. The array bound equals the left
            ' count.
            locTotProv = CShort(Val(VB6ArrayMethods.UBound6(locVerbasProv, 1) / 2 + 0.5))
            ReDim locTotNivel(locTotProv)
        End If

        ' Fills the left column. The first locTotProv rows go into output rows 1, 2 and so on; j
        ' starts at 0 as a newly declared Short.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasProv, 1)
            If i <= locTotProv Then
                j = j + 1
                locTotNivel(j).campo1 = locVerbasProv(i).campo1
                ' The tag goes into campo2 only when it differs from the previous row's tag. Each
                ' group thus shows its label once, on its first row, and its other rows keep the
                ' default value from the ReDim.
                If tpAux.Value <> locVerbasProv(i).campo2 Then
                    locTotNivel(j).campo2 = locVerbasProv(i).campo2
                    tpAux.Value = locVerbasProv(i).campo2
                End If
                locTotNivel(j).campo3 = locVerbasProv(i).campo3
                locTotNivel(j).campo4 = locVerbasProv(i).campo4
                locTotNivel(j).campo5 = locVerbasProv(i).campo5
                locTotNivel(j).campo6 = locVerbasProv(i).campo6  '22622
                locTotNivel(j).campo15 = locVerbasProv(i).campo15 '97410
            End If
        Next

        ' The right column restarts at output row 1, so its entries sit on the same rows as the
        ' left column's entries.
        j = 0
        ' Clearing tpAux lets the first right-column group show its label even when it matches the
        ' last tag on the left.
        tpAux.Value = ""
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasProv, 1)
            If i > locTotProv Then
                j = j + 1
                ' If the right side ever has more rows than locTotNivel holds, Exit Sub leaves the
                ' whole method. locTotNivelF and locTotNivel13Salario are then not rebuilt on that
                ' call.
                If j > VB6ArrayMethods.UBound6(locTotNivel, 1) Then Exit Sub
                locTotNivel(j).campo7 = locVerbasProv(i).campo1
                ' Tag tracking works as on the left, but writes to campo8.
                If tpAux.Value <> locVerbasProv(i).campo2 Then
                    locTotNivel(j).campo8 = locVerbasProv(i).campo2
                    tpAux.Value = locVerbasProv(i).campo2
                End If
                locTotNivel(j).campo9 = locVerbasProv(i).campo3
                locTotNivel(j).campo10 = locVerbasProv(i).campo4
                locTotNivel(j).campo11 = locVerbasProv(i).campo5
                locTotNivel(j).campo12 = locVerbasProv(i).campo6  '22622
                locTotNivel(j).campo12 = locVerbasProv(i).campo20  '22622
                ' campo30 carries the calculation type for the right column, as campo15 does for
                ' the left.
                locTotNivel(j).campo30 = locVerbasProv(i).campo15 '97410
            End If
        Next

        ' The FORM list is built from all type F rows, including those created from retificação
        ' amounts, and is laid out on its own in locTotNivelF.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "F" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next

        ClassificaArray("F")

        ' Same halving as the main list: 5 rows give 3.0, so 3 go left and 2 right. 0 rows give
        ' 0.5, which rounds to 0 and leaves locTotNivelF with bound 0.
        locTotProv = CShort(Val(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))

        ReDim locTotNivelF(locTotProv)
        j = 0

        ' Unlike the main list, the tag is copied on every row, not only on the first row of each
        ' group.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i <= locTotProv Then
                j = j + 1
                locTotNivelF(j).campo1 = locVerbasAux(i).campo1
                locTotNivelF(j).campo2 = locVerbasAux(i).campo2
                locTotNivelF(j).campo3 = locVerbasAux(i).campo3
                locTotNivelF(j).campo4 = locVerbasAux(i).campo4
                locTotNivelF(j).campo5 = locVerbasAux(i).campo5
                locTotNivelF(j).campo6 = locVerbasAux(i).campo6
                locTotNivelF(j).campo15 = locVerbasAux(i).campo15  '97410
            End If
        Next

        j = 0
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i > locTotProv Then
                j = j + 1
                ' Exit Sub ends the method here, so locTotNivel13Salario is not rebuilt when it
                ' triggers.
                If j > VB6ArrayMethods.UBound6(locTotNivelF, 1) Then Exit Sub
                locTotNivelF(j).campo7 = locVerbasAux(i).campo1
                locTotNivelF(j).campo8 = locVerbasAux(i).campo2
                locTotNivelF(j).campo9 = locVerbasAux(i).campo3
                locTotNivelF(j).campo10 = locVerbasAux(i).campo4
                locTotNivelF(j).campo11 = locVerbasAux(i).campo5
                locTotNivelF(j).campo12 = locVerbasAux(i).campo6  '22622
                locTotNivelF(j).campo30 = locVerbasAux(i).campo15  '97410
            End If
        Next

        '-----instruções abaixo ajuta para iferenciar valor de provento de desconto quando a cópia 
        '-----do grid é selecionada com o botão FORMULÁRIO 

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "P" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next

        ClassificaArray("P")

        ReDim locVerbasProv(0)

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1) + 1)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo2 = "PROV"
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo6 = locVerbasAux(i).campo6  '22622
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo15 = locVerbasAux(i).campo15  '97410
        Next

        ReDim locVerbasAux(0)

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "V" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next

        ClassificaArray("V")

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1) + 1)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo2 = "VANT"
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo6 = locVerbasAux(i).campo6  '22622
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo15 = locVerbasAux(i).campo15 '97410
        Next

        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If Trim(locVerbasTotal(i).campo2) = "D" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
            End If
        Next
        ClassificaArray("D")

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1) + 1)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo1 = locVerbasAux(i).campo1
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo2 = "DESC"
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo4 = locVerbasAux(i).campo4
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo5 = locVerbasAux(i).campo5
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo6 = locVerbasAux(i).campo6  '22622
            locVerbasProv(VB6ArrayMethods.UBound6(locVerbasProv, 1)).campo15 = locVerbasAux(i).campo15 '97410
        Next

        ' Emptied so that only the rows gathered below feed locTotNivel13Salario.
        ReDim locVerbasAux(0)

        ' Three passes take only rows whose calculation type text is "6", keeping the order P,
        ' then V, then D. Within each group the order of locVerbasTotal is kept, since
        ' ClassificaArray is not called for this list.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If locVerbasTotal(i).campo15 = "6" Then
                If Trim(locVerbasTotal(i).campo2) = "P" Then
                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
                End If
            End If
        Next

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If locVerbasTotal(i).campo15 = "6" Then
                If Trim(locVerbasTotal(i).campo2) = "V" Then
                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
                End If
            End If
        Next

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasTotal, 1)
            If locVerbasTotal(i).campo15 = "6" Then
                If Trim(locVerbasTotal(i).campo2) = "D" Then
                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasTotal(i).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasTotal(i).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasTotal(i).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasTotal(i).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasTotal(i).campo6  '22622
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasTotal(i).campo15 '97410
                End If
            End If
        Next
        ' Same halving as the other lists: 9 rows give 5.0, so 5 go left and 4 right.
        locTotProv = CShort(Val(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))

        ReDim locTotNivel13Salario(locTotProv)
        j = 0

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i <= locTotProv Then
                j = j + 1
                locTotNivel13Salario(j).campo1 = locVerbasAux(i).campo1
                ' The tag is copied on every row here too, with no grouping of labels.
                locTotNivel13Salario(j).campo2 = locVerbasAux(i).campo2
                locTotNivel13Salario(j).campo3 = locVerbasAux(i).campo3
                locTotNivel13Salario(j).campo4 = locVerbasAux(i).campo4
                locTotNivel13Salario(j).campo5 = locVerbasAux(i).campo5
                locTotNivel13Salario(j).campo6 = locVerbasAux(i).campo6  '22622
                locTotNivel13Salario(j).campo15 = locVerbasAux(i).campo15  '97410
            End If
        Next

        ' The right column fills campo7 to campo12 and campo30 of rows 1, 2 and so on, beside the
        ' left entries.
        j = 0
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i > locTotProv Then
                If locVerbasAux(i).campo15 = "6" Then '97410
                    j = j + 1
                    ' Exit For leaves only this loop, which is the method's last step, so it ends
                    ' the method just as Exit Sub does in the other splits.
                    If j > VB6ArrayMethods.UBound6(locTotNivel13Salario, 1) Then Exit For
                    locTotNivel13Salario(j).campo7 = locVerbasAux(i).campo1
                    locTotNivel13Salario(j).campo8 = locVerbasAux(i).campo2
                    locTotNivel13Salario(j).campo9 = locVerbasAux(i).campo3
                    locTotNivel13Salario(j).campo10 = locVerbasAux(i).campo4
                    locTotNivel13Salario(j).campo11 = locVerbasAux(i).campo5
                    locTotNivel13Salario(j).campo12 = locVerbasAux(i).campo6  '22622
                    locTotNivel13Salario(j).campo30 = locVerbasAux(i).campo15  '97410
                End If
            End If
        Next


    End Sub

End Class
