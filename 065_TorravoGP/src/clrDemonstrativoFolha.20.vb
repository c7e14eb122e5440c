' Builds report rows for one level column of LocVerbasNivelA and adds that level's net amounts
' into the fund totals. Each verba's base amount and its two correction amounts are expanded into
' separate entries. The entries are regrouped by type through the shared buffer locVerbasAux and
' ClassificaArray, then split into left-hand and right-hand fields of row arrays. The general list
' goes into locTotNivel, the 13th-salary discounts into locTotNivel13Salario and formula verbas
' into locTotNivelF. Nothing is returned: every result lands in class-level arrays, and
' glfTotaisFundo keeps accumulating across calls.
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Nivel is used only as the second index of LocVerbasNivelA, so a call reads a single level
    ''' column. The arrays it fills are class fields that later code reads.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivelA(ByVal Nivel As Object)
        Dim I, aI As Int16
        ' locVerbasP gets one entry per positive amount of each verba. locVerbasP2 gets the same
        ' entries regrouped as PROV, then VANT, then DESC. Like every array built here, both leave
        ' index 0 empty and hold data from index 1.
        Dim locVerbasP(), locVerbasP2() As typQualquer
        ' In each two-column split, this is how many source entries go to the left-hand fields.
        ' Later entries fill the right-hand fields, starting again from row 1.
        Dim MetadeArray As Int16

        ' locVerbasAux is a class-level buffer shared with ClassificaArray. It is emptied here and
        ' again before each type group is gathered.
        ReDim locVerbasAux(0)
        ReDim locVerbasP(0)

        LocNrProv = 0
        LocNrDesc = 0

        ReDim glfMtzVerbasTotaisA(UBound6(LocVerbasNivelA, 1))

        ' The net value is vlVerba minus vlRetificacao(2). It is turned into text, any comma is
        ' replaced with a dot, and the text is read back with Val, which accepts only a dot as
        ' decimal separator. For example, 100.5 - 20 = 80.5 may be written "80,5" under a comma
        ' locale, which becomes "80.5" and Val gives 80.5.
        For I = 1 To UBound6(LocVerbasNivel, 1)
            glfMtzVerbasTotaisA(I).cdVerba = LocVerbasNivelA(I, Nivel).cdverba
            glfMtzVerbasTotaisA(I).vlVerba = Val(Replace(LocVerbasNivelA(I, Nivel).vlVerba - LocVerbasNivelA(I, Nivel).vlRetificacao(2), ",", "."))
        Next

        For I = 1 To UBound6(LocVerbasNivelA, 1)

            ' The base amount keeps the verba's own type letter, and campo5 is blank so it can be
            ' told apart from correction entries.
            If LocVerbasNivelA(I, Nivel).vlVerba > 0 Then
                ReDim Preserve locVerbasP(UBound6(locVerbasP, 1) + 1)
                locVerbasP(UBound6(locVerbasP, 1)).campo1 = LocVerbasNivelA(I, Nivel).cdverba
                locVerbasP(UBound6(locVerbasP, 1)).campo2 = LocVerbasNivelA(I, Nivel).tpVerba
                ' Descriptions are cut to 22 characters here. They are cut again when copied into
                ' locVerbasP2, so the limit holds for every row.
                locVerbasP(UBound6(locVerbasP, 1)).campo3 = Left(LocVerbasNivelA(I, Nivel).dsVerba, 22)
                locVerbasP(UBound6(locVerbasP, 1)).campo4 = LocVerbasNivelA(I, Nivel).vlVerba
                locVerbasP(UBound6(locVerbasP, 1)).campo5 = " "
                locVerbasP(UBound6(locVerbasP, 1)).campo6 = LocVerbasNivelA(I, Nivel).vlComplementoNr
                locVerbasP(UBound6(locVerbasP, 1)).campo15 = LocVerbasNivelA(I, Nivel).tpCalculo
            End If

            ' The first correction amount becomes a separate entry typed D, or F when the verba is
            ' F, with campo5 "D". This places it among the discounts; for example, a P verba with
            ' vlRetificacao(1) = 15 yields an extra D entry of 15.
            If LocVerbasNivelA(I, Nivel).vlRetificacao(1) > 0 Then
                ReDim Preserve locVerbasP(UBound6(locVerbasP, 1) + 1)
                locVerbasP(UBound6(locVerbasP, 1)).campo1 = LocVerbasNivelA(I, Nivel).cdverba
                If LocVerbasNivelA(I, Nivel).tpVerba = "F" Then
                    locVerbasP(UBound6(locVerbasP, 1)).campo2 = "F"
                Else
                    locVerbasP(UBound6(locVerbasP, 1)).campo2 = "D"
                End If
                locVerbasP(UBound6(locVerbasP, 1)).campo3 = Left(LocVerbasNivelA(I, Nivel).dsVerba, 22)
                locVerbasP(UBound6(locVerbasP, 1)).campo4 = LocVerbasNivelA(I, Nivel).vlRetificacao(1)
                locVerbasP(UBound6(locVerbasP, 1)).campo5 = "D"
                locVerbasP(UBound6(locVerbasP, 1)).campo6 = LocVerbasNivelA(I, Nivel).vlComplRetificacao(1)
                locVerbasP(UBound6(locVerbasP, 1)).campo15 = LocVerbasNivelA(I, Nivel).tpCalculo
            End If
            ' The second correction amount becomes a separate P entry, or F, marked "C" in campo5.
            ' It is the same amount that was subtracted when the net value was built above.
            If LocVerbasNivelA(I, Nivel).vlRetificacao(2) > 0 Then
                ReDim Preserve locVerbasP(UBound6(locVerbasP, 1) + 1)
                locVerbasP(UBound6(locVerbasP, 1)).campo1 = LocVerbasNivelA(I, Nivel).cdverba
                If LocVerbasNivelA(I, Nivel).tpVerba = "F" Then
                    locVerbasP(UBound6(locVerbasP, 1)).campo2 = "F"
                Else
                    locVerbasP(UBound6(locVerbasP, 1)).campo2 = "P"
                End If
                locVerbasP(UBound6(locVerbasP, 1)).campo3 = Left(LocVerbasNivelA(I, Nivel).dsVerba, 22)
                locVerbasP(UBound6(locVerbasP, 1)).campo4 = LocVerbasNivelA(I, Nivel).vlRetificacao(2)
                locVerbasP(UBound6(locVerbasP, 1)).campo5 = "C"
                locVerbasP(UBound6(locVerbasP, 1)).campo6 = LocVerbasNivelA(I, Nivel).vlComplRetificacao(2)
                locVerbasP(UBound6(locVerbasP, 1)).campo15 = LocVerbasNivelA(I, Nivel).tpCalculo
            End If

        Next

        ' P entries are gathered under the four-character label "PROV". From here on the label,
        ' not the letter, is what the rows show and what locTipo compares against.
        For I = 1 To UBound6(locVerbasP, 1)
            If Trim(locVerbasP(I).campo2) = "P" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasP(I).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasP(I).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasP(I).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasP(I).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasP(I).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasP(I).campo15
            End If
        Next

        ' ClassificaArray runs after locVerbasAux is filled and before it is copied. Whatever it
        ' does to locVerbasAux therefore decides the order locVerbasP2 receives, and the same
        ' pattern repeats for V, D and F.
        Call ClassificaArray("P")

        ' locVerbasP2 starts here with the PROV group. VANT is appended next and DESC last; the
        ' type-change labels and the chkLado split both depend on these groups being contiguous in
        ' this order.
        ReDim locVerbasP2(0)
        For I = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasP2(UBound6(locVerbasP2, 1) + 1)
            locVerbasP2(UBound6(locVerbasP2, 1)).campo1 = locVerbasAux(I).campo1
            locVerbasP2(UBound6(locVerbasP2, 1)).campo2 = "PROV"
            locVerbasP2(UBound6(locVerbasP2, 1)).campo3 = Left(locVerbasAux(I).campo3, 22)
            locVerbasP2(UBound6(locVerbasP2, 1)).campo4 = locVerbasAux(I).campo4
            locVerbasP2(UBound6(locVerbasP2, 1)).campo5 = locVerbasAux(I).campo5
            locVerbasP2(UBound6(locVerbasP2, 1)).campo6 = locVerbasAux(I).campo6
            locVerbasP2(UBound6(locVerbasP2, 1)).campo15 = locVerbasAux(I).campo15
        Next

        ' The buffer is emptied so only V entries, labelled "VANT", reach ClassificaArray("V").
        ReDim locVerbasAux(0)
        For I = 1 To UBound6(locVerbasP, 1)

            If Trim(locVerbasP(I).campo2) = "V" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasP(I).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasP(I).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasP(I).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasP(I).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasP(I).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasP(I).campo15
            End If

        Next

        Call ClassificaArray("V")

        For I = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasP2(UBound6(locVerbasP2, 1) + 1)
            locVerbasP2(UBound6(locVerbasP2, 1)).campo1 = locVerbasAux(I).campo1
            locVerbasP2(UBound6(locVerbasP2, 1)).campo2 = "VANT"
            locVerbasP2(UBound6(locVerbasP2, 1)).campo3 = Left(locVerbasAux(I).campo3, 22)
            locVerbasP2(UBound6(locVerbasP2, 1)).campo4 = locVerbasAux(I).campo4
            locVerbasP2(UBound6(locVerbasP2, 1)).campo5 = locVerbasAux(I).campo5
            locVerbasP2(UBound6(locVerbasP2, 1)).campo6 = locVerbasAux(I).campo6
            locVerbasP2(UBound6(locVerbasP2, 1)).campo15 = locVerbasAux(I).campo15
        Next

        ' After this block locVerbasAux is not cleared again until the formula step, so the
        ' 13th-salary step below still sees only DESC entries.
        ReDim locVerbasAux(0)
        For I = 1 To UBound6(locVerbasP, 1)
            If Trim(locVerbasP(I).campo2) = "D" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasP(I).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasP(I).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasP(I).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasP(I).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasP(I).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasP(I).campo15
            End If

        Next

        Call ClassificaArray("D")

        For I = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasP2(UBound6(locVerbasP2, 1) + 1)
            locVerbasP2(UBound6(locVerbasP2, 1)).campo1 = locVerbasAux(I).campo1
            locVerbasP2(UBound6(locVerbasP2, 1)).campo2 = "DESC"
            locVerbasP2(UBound6(locVerbasP2, 1)).campo3 = Left(locVerbasAux(I).campo3, 22)
            locVerbasP2(UBound6(locVerbasP2, 1)).campo4 = locVerbasAux(I).campo4
            locVerbasP2(UBound6(locVerbasP2, 1)).campo5 = locVerbasAux(I).campo5
            locVerbasP2(UBound6(locVerbasP2, 1)).campo6 = locVerbasAux(I).campo6
            locVerbasP2(UBound6(locVerbasP2, 1)).campo15 = locVerbasAux(I).campo15
        Next

        ' locTipo remembers the last group label written. The type field is set only on the first
        ' row of each group and left empty on the rest, and four characters fit every label.
        Dim locTipo As New VBLibrary.VB6FixedString(4)

        ' LocProv counts every entry that is not DESC, so PROV and VANT are counted together.
        LocProv = 0
        LocDesc = 0

        ' When chkLado is checked, PROV and VANT fill the left column and DESC fills the right.
        ' Otherwise locVerbasP2 is simply cut in half, whatever the groups are.
        If chkLado.Value = 1 Then

            For I = 1 To UBound6(locVerbasP2, 1)
                If locVerbasP2(I).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
            Next I

            If LocDesc > LocProv Then
                MetadeArray = LocDesc
            Else
                MetadeArray = LocProv
            End If
            ' The row array is sized from the larger of the two group counts, so both columns fit
            ' side by side.
            ReDim locTotNivel(Val(MetadeArray * 2 / 2 + 0.5))

            ' Using LocProv as the split point works only because all PROV and VANT entries come
            ' before DESC in locVerbasP2.
            MetadeArray = LocProv

        Else
            ' Example: 7 entries give 7 / 2 + 0.5 = 4. Entries 1 to 4 fill left rows 1 to 4, and
            ' entries 5 to 7 fill right rows 1 to 3.
            MetadeArray = Val(UBound6(locVerbasP2, 1) / 2 + 0.5)
            ReDim locTotNivel(MetadeArray)
        End If

        ' The left half goes to campo1 to campo6 and campo15. aI is still 0 from its declaration.
        For I = 1 To UBound6(locVerbasP2, 1)
            If I <= MetadeArray Then
                aI = aI + 1
                locTotNivel(aI).campo1 = locVerbasP2(I).campo1 'CODIGO
                If locTipo.Value <> locVerbasP2(I).campo2 Then 'PROVENTO/DESCONTO
                    locTotNivel(aI).campo2 = locVerbasP2(I).campo2
                    locTipo.Value = locVerbasP2(I).campo2
                End If
                locTotNivel(aI).campo3 = locVerbasP2(I).campo3 'DESCRICAO
                locTotNivel(aI).campo4 = locVerbasP2(I).campo4
                locTotNivel(aI).campo5 = locVerbasP2(I).campo5
                locTotNivel(aI).campo6 = locVerbasP2(I).campo6
                locTotNivel(aI).campo15 = locVerbasP2(I).campo15
            End If
        Next I

        ' Both are reset so right-hand rows restart at 1. The first right-hand group is labelled
        ' even when it continues the last left-hand group.
        aI = 0
        locTipo.Value = ""

        For I = 1 To UBound6(locVerbasP2, 1)
            If I > MetadeArray Then

                aI = aI + 1

                ' If the right side has more entries than rows, the jump to L0 ends the whole
                ' method. The 13th-salary, formula and fund-total steps then do not run on that
                ' call.
                If aI > UBound6(locTotNivel, 1) Then
                    GoTo L0
                End If

                locTotNivel(aI).campo7 = locVerbasP2(I).campo1 'CODIGO
                If locTipo.Value <> locVerbasP2(I).campo2 Then 'PROVENTO/DESCONTO
                    locTotNivel(aI).campo8 = locVerbasP2(I).campo2
                    locTipo.Value = locVerbasP2(I).campo2
                End If
                locTotNivel(aI).campo9 = locVerbasP2(I).campo3 'DESCRICAO
                locTotNivel(aI).campo10 = locVerbasP2(I).campo4
                locTotNivel(aI).campo11 = locVerbasP2(I).campo5
                locTotNivel(aI).campo12 = locVerbasP2(I).campo6
                locTotNivel(aI).campo30 = locVerbasP2(I).campo15
            End If
        Next I

        ' At this point locVerbasAux holds only the DESC group. So only discount entries with
        ' campo15 "6" reach locTotNivel13Salario, and the split point is half of all DESC entries,
        ' not of the "6" ones.
        MetadeArray = Val(UBound6(locVerbasAux, 1) / 2 + 0.5)
        ReDim locTotNivel13Salario(MetadeArray)

        aI = 0
        For I = 1 To UBound6(locVerbasAux, 1)
            If I <= MetadeArray Then
                ' aI advances only on matching entries, so rows are packed without gaps.
                ' Non-matching entries leave no row, and later rows stay empty.
                If locVerbasAux(I).campo15 = "6" Then
                    aI = aI + 1
                    locTotNivel13Salario(aI).campo1 = locVerbasAux(I).campo1
                    locTotNivel13Salario(aI).campo2 = locVerbasAux(I).campo2
                    locTotNivel13Salario(aI).campo3 = locVerbasAux(I).campo3
                    locTotNivel13Salario(aI).campo4 = locVerbasAux(I).campo4
                    locTotNivel13Salario(aI).campo5 = locVerbasAux(I).campo5
                    locTotNivel13Salario(aI).campo6 = locVerbasAux(I).campo6
                    locTotNivel13Salario(aI).campo15 = locVerbasAux(I).campo15
                End If
            End If
        Next

        aI = 0
        For I = 1 To UBound6(locVerbasAux, 1)

            If I > MetadeArray Then
                If locVerbasAux(I).campo15 = "6" Then 'Verbas de 13 salario
                    aI = aI + 1

                    ' This is the same overflow guard: leaving through L0 skips the formula rows
                    ' and the fund totals.
                    If aI > UBound6(locTotNivel13Salario, 1) Then
                        GoTo L0
                    End If

                    locTotNivel13Salario(aI).campo7 = locVerbasAux(I).campo1
                    locTotNivel13Salario(aI).campo8 = locVerbasAux(I).campo2
                    locTotNivel13Salario(aI).campo9 = locVerbasAux(I).campo3
                    locTotNivel13Salario(aI).campo10 = locVerbasAux(I).campo4
                    locTotNivel13Salario(aI).campo11 = locVerbasAux(I).campo5
                    locTotNivel13Salario(aI).campo12 = locVerbasAux(I).campo6
                    locTotNivel13Salario(aI).campo30 = locVerbasAux(I).campo15
                End If
            End If
        Next

        ReDim locVerbasAux(0)

        ' F entries come from base amounts and from both kinds of correction, since those keep "F"
        ' as their type.
        For I = 1 To UBound6(locVerbasP, 1)
            If Trim(locVerbasP(I).campo2) = "F" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasP(I).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasP(I).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasP(I).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasP(I).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasP(I).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasP(I).campo15

            End If
        Next

        Call ClassificaArray("F")

        ' The formula rows use the same halving as the general list when chkLado is not checked.
        MetadeArray = Val(UBound6(locVerbasAux, 1) / 2 + 0.5)
        ReDim locTotNivelF(MetadeArray)

        aI = 0
        For I = 1 To UBound6(locVerbasAux, 1)
            If I <= MetadeArray Then
                aI = aI + 1
                locTotNivelF(aI).campo1 = locVerbasAux(I).campo1
                locTotNivelF(aI).campo2 = locVerbasAux(I).campo2
                locTotNivelF(aI).campo3 = locVerbasAux(I).campo3
                locTotNivelF(aI).campo4 = locVerbasAux(I).campo4
                locTotNivelF(aI).campo5 = locVerbasAux(I).campo5
                locTotNivelF(aI).campo6 = locVerbasAux(I).campo6
                locTotNivelF(aI).campo15 = locVerbasAux(I).campo15
            End If
        Next I

        aI = 0
        For I = 1 To UBound6(locVerbasAux, 1)
            If I > MetadeArray Then
                aI = aI + 1
                ' Overflow here skips only the fund totals, because the formula split is the last
                ' step before them.
                If aI > UBound6(locTotNivelF, 1) Then
                    GoTo L0
                End If
                locTotNivelF(aI).campo7 = locVerbasAux(I).campo1
                locTotNivelF(aI).campo8 = locVerbasAux(I).campo2
                locTotNivelF(aI).campo9 = locVerbasAux(I).campo3
                locTotNivelF(aI).campo10 = locVerbasAux(I).campo4
                locTotNivelF(aI).campo11 = locVerbasAux(I).campo5
                locTotNivelF(aI).campo12 = locVerbasAux(I).campo6
                locTotNivelF(aI).campo30 = locVerbasAux(I).campo15
            End If
        Next I

        ' Each net value is added to every fund total whose cdVerba text contains the code as four
        ' zero-padded digits. For example, code 12 is searched for as "0012". Only TipoTotal 1 to
        ' 3 and 5 are checked.
        For I = 1 To UBound6(glfMtzVerbasTotaisA, 1)
            With Me
                ' The loop counters glfIndFundo, glfIndTipoVerba and glfIndTipo are class fields,
                ' not locals. This loop changes them, and other code that uses them sees their
                ' final values.
                For .glfIndFundo = 1 To UBound6(glfTotaisFundo, 1)
                    For .glfIndTipoVerba = 1 To 3
                        For .glfIndTipo = 1 To 3
                            If InStr(glfTotaisFundo(.glfIndFundo).TipoVerba(.glfIndTipoVerba).TipoTotal(.glfIndTipo).cdVerba, Format6(glfMtzVerbasTotaisA(I).cdVerba, "0000", 0, 0)) > 0 Then
                                glfTotaisFundo(.glfIndFundo).TipoVerba(.glfIndTipoVerba).TipoTotal(.glfIndTipo).Valor += glfMtzVerbasTotaisA(I).vlVerba
                            End If
                        Next
                        If InStr(glfTotaisFundo(.glfIndFundo).TipoVerba(.glfIndTipoVerba).TipoTotal(5).cdVerba, Format6(glfMtzVerbasTotaisA(I).cdVerba, "0000", 0, 0)) > 0 Then
                            glfTotaisFundo(.glfIndFundo).TipoVerba(.glfIndTipoVerba).TipoTotal(5).Valor += glfMtzVerbasTotaisA(I).vlVerba
                        End If
                    Next
                Next
            End With
        Next

' L0 is reached either by running through to the end or from one of the overflow guards. Nothing
' runs after it.
L0:

    End Sub
End Class
