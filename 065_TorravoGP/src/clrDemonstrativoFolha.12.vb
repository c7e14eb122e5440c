' Rearranges the class's payroll item lists into a two-column layout, with one item on the left of
' each row and optionally a second on the right. ClassificaArrayVerba works through three lists in
' turn: locListaVerbas, then locListaVerbasF, then locListaVerbas13S. For each one it copies the
' wanted items, in a chosen order, into the scratch array locVerbasAux and then rebuilds the list
' from it. Left items go in campo1 to campo7 and campo15 (plus campo16 for the 13th-salary list),
' and right items go in campo8 to campo14, campo29 and campo30. The counters LocProv, LocDesc and
' LocFormCT and the checkbox chkLado decide where each list is split, and every array is used from
' index 1, with slot 0 left empty.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUConversoes
Imports SUBancoDados
Imports SUCentroDeCusto
Imports SUPessoal
Imports SUBancoDados.clsBancoDados
Imports VBLibrary
Imports SUERPLibrary
Imports RTFLibrary
Imports GP.Dominio
Imports GP.Global


Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Rebuilds each list in place, so callers must read the lists only after this returns. Rows
    ''' are filled by walking the sorted scratch copy twice: once for the left column and once for
    ''' the right.
    ''' </summary>
    Private Sub ClassificaArrayVerba()
        '*************************************************************************************   LOCAL
        Dim Cont As Short
        Dim LocCont As Short
        Dim LocIx As Short
        ' Holds the group code last written to a row, so that a code such as PROV is printed only
        ' on the first row of its group. Four characters is enough for PROV, VANT, DESC and FORM.
        Dim locCta As VB6FixedString
        ' Number of scratch items that go to the left column. Every item past this index goes to
        ' the right column.
        Dim LocNrLin As Short
        '*************************************************************************************   Limpa
        LocNrProv = 0
        LocNrDesc = 0
        ' Keeps only slot 0, so UBound6 returns 0 and the first append below lands at index 1.
        ReDim locVerbasAux(0)
        LocProv = 0
        LocDesc = 0
        LocFormCT = 0
        '*************************************************************************************   Atual
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas, 1)
            If locListaVerbas(Cont).campo6 = "PROV" AndAlso (Me.locListaVerbas(Cont).campo15 <> "6" Or locTpCalculo = 6) Then
                ' Grows the scratch array by one slot per item. Only the eight fields copied here
                ' survive the rebuild below.
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(Cont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas(Cont).campo15
                LocProv += 1
            End If
        Next
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas, 1)
            ' VANT items are also counted in LocProv, so the left-hand count in side-by-side mode
            ' covers both PROV and VANT.
            If locListaVerbas(Cont).campo6 = "VANT" AndAlso (Me.locListaVerbas(Cont).campo15 <> "6" Or locTpCalculo = 6) Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(Cont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas(Cont).campo15
                LocProv += 1
            End If
        Next
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas, 1)
            ' DESC items are counted separately in LocDesc, which sizes the right-hand column when
            ' chkLado is 1.
            If locListaVerbas(Cont).campo6 = "DESC" AndAlso (Me.locListaVerbas(Cont).campo15 <> "6" Or locTpCalculo = 6) Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(Cont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas(Cont).campo15
                LocDesc += 1
            End If
        Next
        '*************************************************************************************   Copia
        locCta = New VB6FixedString(4)
        ' With chkLado at 1, PROV and VANT fill the left column and DESC fills the right, so the
        ' list needs as many rows as the larger group. Otherwise the items are simply split in
        ' half.
        If chkLado.Value = 1 Then
            If LocDesc > LocProv Then
                LocNrLin = LocDesc
            Else
                LocNrLin = LocProv
            End If
            ' ReDim without Preserve empties the list, which is why its items were first copied
            ' into locVerbasAux.
            ReDim locListaVerbas(Val(CStr(LocNrLin * 2 / 2.0# + 0.5)))
            ' After sizing, the split point becomes LocProv, so the copy below stops once the PROV
            ' and VANT items are placed.
            LocNrLin = LocProv
        Else
            ' Halves the item count, rounding up for odd counts. For example, 7 items give 7 / 2 +
            ' 0.5 = 4, so items 1 to 4 go left and items 5 to 7 go right.
            LocNrLin = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2.0# + 0.5))
            ReDim locListaVerbas(LocNrLin)
        End If
        For Cont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ' Items up to the split point fill the left column from row 1 downward.
            If Cont <= LocNrLin Then
                LocIx += 1
                locListaVerbas(LocIx).campo1 = locVerbasAux(Cont).campo1
                locListaVerbas(LocIx).campo2 = locVerbasAux(Cont).campo2
                locListaVerbas(LocIx).campo3 = locVerbasAux(Cont).campo3
                locListaVerbas(LocIx).campo4 = locVerbasAux(Cont).campo4
                locListaVerbas(LocIx).campo5 = locVerbasAux(Cont).campo5
                ' The code is written only when it differs from the previous item's code, so later
                ' rows of the same group leave campo6 unset.
                If locCta.Value <> locVerbasAux(Cont).campo6 Then
                    locListaVerbas(LocIx).campo6 = locVerbasAux(Cont).campo6
                    locCta.Value = locVerbasAux(Cont).campo6
                End If
                locListaVerbas(LocIx).campo7 = locVerbasAux(Cont).campo7
                locListaVerbas(LocIx).campo15 = locVerbasAux(Cont).campo15
            End If
        Next
        '*************************************************************************************   Cola
        LocIx = 0
        ' Starting at -1 makes CBool(LocCont) True. This forces the first right-hand item to show
        ' its code even when it matches the last left-hand item, such as DESC items on both sides
        ' of a halved list.
        LocCont = -1
        For Cont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ' Items past the split point fill the right column, again starting at row 1.
            If Cont > LocNrLin Then
                LocIx += 1
                ' Leaving here returns from the whole method, so the F and 13th-salary lists are
                ' not rearranged in that call.
                If LocIx > VB6ArrayMethods.UBound6(locListaVerbas, 1) Then Exit Sub
                locListaVerbas(LocIx).campo8 = locVerbasAux(Cont).campo1
                locListaVerbas(LocIx).campo9 = locVerbasAux(Cont).campo2
                locListaVerbas(LocIx).campo10 = locVerbasAux(Cont).campo3
                locListaVerbas(LocIx).campo11 = locVerbasAux(Cont).campo4
                locListaVerbas(LocIx).campo12 = locVerbasAux(Cont).campo5
                ' After the first label, LocCont is 0, so only a change of code prints a label
                ' from then on.
                If CBool(locCta.Value <> locVerbasAux(Cont).campo6) Or CBool(LocCont) Then
                    locListaVerbas(LocIx).campo13 = locVerbasAux(Cont).campo6
                    locCta.Value = locVerbasAux(Cont).campo6
                    LocCont = 0
                End If
                locListaVerbas(LocIx).campo14 = locVerbasAux(Cont).campo7
                ' The right item's campo15 is stored in campo30, beside the left item's own
                ' campo15.
                locListaVerbas(LocIx).campo30 = locVerbasAux(Cont).campo15

            End If
        Next
        ' Every item in locListaVerbasF is copied in its existing order, with no type filter and
        ' no grouping.
        ReDim locVerbasAux(0)
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbasF, 1)
            ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbasF(Cont).campo1
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbasF(Cont).campo2
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbasF(Cont).campo3
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbasF(Cont).campo4
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbasF(Cont).campo5
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbasF(Cont).campo6
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbasF(Cont).campo7
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbasF(Cont).campo15
        Next
        ' This list always uses the half split, whatever chkLado says. For example, 5 items give 5
        ' / 2 + 0.5 = 3 left-hand rows.
        LocNrLin = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2.0# + 0.5))
        ReDim locListaVerbasF(LocNrLin)
        LocIx = 0
        '*************************************************************************************   Copia
        For Cont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If Cont <= LocNrLin Then
                LocIx += 1
                locListaVerbasF(LocIx).campo1 = locVerbasAux(Cont).campo1
                locListaVerbasF(LocIx).campo2 = locVerbasAux(Cont).campo2
                locListaVerbasF(LocIx).campo3 = locVerbasAux(Cont).campo3
                locListaVerbasF(LocIx).campo4 = locVerbasAux(Cont).campo4
                locListaVerbasF(LocIx).campo5 = locVerbasAux(Cont).campo5
                ' Unlike the main list, campo6 is written on every left-hand row, so each row
                ' shows its code.
                locListaVerbasF(LocIx).campo6 = locVerbasAux(Cont).campo6
                locListaVerbasF(LocIx).campo7 = locVerbasAux(Cont).campo7
                locListaVerbasF(LocIx).campo15 = locVerbasAux(Cont).campo15
            End If
        Next
        '*************************************************************************************   Cola
        LocIx = 0
        For Cont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If Cont > LocNrLin Then
                LocIx += 1
                ' Same bound check as the main list, and it likewise returns from the whole
                ' method, which also skips the 13th-salary section.
                If LocIx > VB6ArrayMethods.UBound6(locListaVerbasF, 1) Then Exit Sub
                locListaVerbasF(LocIx).campo8 = locVerbasAux(Cont).campo1
                locListaVerbasF(LocIx).campo9 = locVerbasAux(Cont).campo2
                locListaVerbasF(LocIx).campo10 = locVerbasAux(Cont).campo3
                locListaVerbasF(LocIx).campo11 = locVerbasAux(Cont).campo4
                locListaVerbasF(LocIx).campo12 = locVerbasAux(Cont).campo5
                ' The right-hand code is written on every row here, with no first-of-group rule.
                locListaVerbasF(LocIx).campo13 = locVerbasAux(Cont).campo6
                locListaVerbasF(LocIx).campo14 = locVerbasAux(Cont).campo7
                locListaVerbasF(LocIx).campo30 = locVerbasAux(Cont).campo15
            End If
        Next
        '*************************************************************************************
        '*************************************************************************************
        ' *** Ordena arquivo 13º salário ***
        ReDim locVerbasAux(0)
        LocNrProv = 0
        LocNrDesc = 0
        LocProv = 0
        LocDesc = 0
        LocFormCT = 0

        '*************************************************************************************   Atual
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas13S, 1)
            ' This list has no campo15 or locTpCalculo filter, and campo16 is carried along
            ' because it marks the FORM items.
            If (locListaVerbas13S(Cont).campo6 = "PROV") Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas13S(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas13S(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas13S(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas13S(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas13S(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas13S(Cont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas13S(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas13S(Cont).campo15
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo16 = locListaVerbas13S(Cont).campo16

                LocProv += 1

            End If

        Next
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas13S, 1)
            If (locListaVerbas13S(Cont).campo6 = "VANT") Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas13S(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas13S(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas13S(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas13S(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas13S(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas13S(Cont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas13S(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas13S(Cont).campo15
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo16 = locListaVerbas13S(Cont).campo16
                LocProv += 1
            End If
        Next
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas13S, 1)
            If (locListaVerbas13S(Cont).campo6 = "DESC") Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas13S(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas13S(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas13S(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas13S(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas13S(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas13S(Cont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas13S(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas13S(Cont).campo15
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo16 = locListaVerbas13S(Cont).campo16

                LocDesc += 1

            End If
        Next
        For Cont = 1 To VB6ArrayMethods.UBound6(locListaVerbas13S, 1)
            ' A fourth pass appends again every item whose campo16 is "F" and relabels it FORM,
            ' whatever its type. Such an item can therefore appear twice, once under its own type
            ' and once under FORM, and is counted in LocFormCT.
            If (locListaVerbas13S(Cont).campo16 = "F") Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6((locVerbasAux), 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas13S(Cont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas13S(Cont).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas13S(Cont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas13S(Cont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas13S(Cont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = "FORM"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas13S(Cont).campo7
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locListaVerbas13S(Cont).campo15
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo16 = locListaVerbas13S(Cont).campo16
                LocFormCT += 1
            End If
        Next
        '*************************************************************************************   Copia
        LocIx = 0
        If chkLado.Value = 1 Then
            ' The right-hand column here holds DESC and FORM items together. For example, 3 PROV,
            ' 1 VANT, 2 DESC and 1 FORM give LocProv 4 and LocDesc plus LocFormCT 3, so LocNrLin
            ' is 4.
            If LocDesc + LocFormCT > LocProv Then
                LocNrLin = LocDesc + LocFormCT
            Else
                LocNrLin = LocProv
            End If
            ' Unlike the main list, no 0.5 is added. In the example above, 4 * 2 / 2.0 gives 4
            ' rows: PROV and VANT fill the left side of rows 1 to 4, and DESC, DESC, FORM fill the
            ' right side of rows 1 to 3.
            ReDim locListaVerbas13S(Val(CStr(LocNrLin * 2 / 2.0#)))
            LocNrLin = LocProv
        Else
            LocNrLin = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2.0# + 0.5))
            ReDim locListaVerbas13S(LocNrLin)
        End If
        For Cont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If Cont <= LocNrLin Then
                LocIx += 1
                locListaVerbas13S(LocIx).campo1 = locVerbasAux(Cont).campo1
                locListaVerbas13S(LocIx).campo2 = locVerbasAux(Cont).campo2
                locListaVerbas13S(LocIx).campo3 = locVerbasAux(Cont).campo3
                locListaVerbas13S(LocIx).campo4 = locVerbasAux(Cont).campo4
                locListaVerbas13S(LocIx).campo5 = locVerbasAux(Cont).campo5
                If locCta.Value <> locVerbasAux(Cont).campo6 Then
                    locListaVerbas13S(LocIx).campo6 = locVerbasAux(Cont).campo6
                    locCta.Value = locVerbasAux(Cont).campo6
                End If
                locListaVerbas13S(LocIx).campo6 = locVerbasAux(Cont).campo6
                locListaVerbas13S(LocIx).campo7 = locVerbasAux(Cont).campo7
                locListaVerbas13S(LocIx).campo15 = locVerbasAux(Cont).campo15
                locListaVerbas13S(LocIx).campo16 = locVerbasAux(Cont).campo16
            End If
        Next
        '*************************************************************************************   Cola
        LocIx = 0
        ' As in the main list, CBool(-1) forces a code label on the first right-hand item.
        LocCont = -1
        For Cont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If Cont > LocNrLin Then
                LocIx += 1
                ' Exit For ends only this loop, and the method ends right after it anyway.
                If LocIx > VB6ArrayMethods.UBound6(locListaVerbas13S, 1) Then Exit For
                locListaVerbas13S(LocIx).campo8 = locVerbasAux(Cont).campo1
                locListaVerbas13S(LocIx).campo9 = locVerbasAux(Cont).campo2
                locListaVerbas13S(LocIx).campo10 = locVerbasAux(Cont).campo3
                locListaVerbas13S(LocIx).campo11 = locVerbasAux(Cont).campo4
                locListaVerbas13S(LocIx).campo12 = locVerbasAux(Cont).campo5
                If CBool(locCta.Value <> locVerbasAux(Cont).campo6) Or CBool(LocCont) Then
                    locListaVerbas13S(LocIx).campo13 = locVerbasAux(Cont).campo6
                    locCta.Value = locVerbasAux(Cont).campo6
                    LocCont = 0
                End If
                locListaVerbas13S(LocIx).campo14 = locVerbasAux(Cont).campo7
                ' The right item's campo16 goes into campo29 and its campo15 into campo30, so a
                ' FORM item on the right can still be recognised by its "F" marker.
                locListaVerbas13S(LocIx).campo29 = locVerbasAux(Cont).campo16
                locListaVerbas13S(LocIx).campo30 = locVerbasAux(Cont).campo15
            End If
        Next
        '*************************************************************************************   FIM
    End Sub


End Class
