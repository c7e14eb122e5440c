' Builds, for one level column of the three verba arrays LocVerbasNivelAt, LocVerbasNivelAp and
' LocVerbasNivelPe, the row tables kept in locTotNivelAt/Ap/Pe and locTotNivelFAt/FAp/FPe. Each
' source's entries are expanded into a working list, with one row for the base value and one for
' each positive adjustment. That list is split by type letter into provento, vantagem and desconto
' groups. Each group passes through locVerbasAux and ClassificaArray, and the groups are then
' joined in that order. The joined rows are laid out two abreast in blocks ordered by campo7 value
' 4, 3, 2 and 1, while type F rows go to a separate table split into two halves.
Imports VBLibrary

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Nivel is used only as the second index into the three source arrays, so it must lie within
    ''' their second dimension. The outer loop runs i = 1, 2, 3 over the At, Ap and Pe sources, and
    ''' each step below repeats the same work per source, writing to the output arrays whose names
    ''' carry the matching suffix. This method never writes row 0 of any working or output array;
    ''' data starts at index 1.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivel(ByVal Nivel)

        'Rotina que classifica em Arrays as v0rbas do nivel

        Dim ArrLoc() As typQualquer, arrTRAUX() As typQualquer

        Dim i As Short

        Dim j As Short

        Dim k As Short

        ' p marks the last table row used before the current block; both columns of the next block
        ' count up from it.
        Dim p As Short

        ' Holds the group label (PROV, VANT or DESC) last written into a table row. Comparing
        ' against it lets only the first row of each run of equal labels carry the label, while
        ' the label field of the following rows keeps its default.
        Dim aux9 As New VB6FixedString(4)

        ' i picks the source: 1 reads LocVerbasNivelAt and writes the At outputs, 2 the Ap pair, 3
        ' the Pe pair. The three branches inside each step differ only in these names, so a change
        ' to one must be repeated in all three.
        For i = 1 To 3

            ' Both working lists restart at a single empty row 0, so rows from the previous source
            ' never carry into this one.
            ReDim locVerbasAux(0)

            ReDim ArrLoc(0)

            If i = 1 Then
                ' Each source entry can add up to three rows to ArrLoc: the base value when
                ' vlVerba is positive, a row for vlRetificacao(1) and a row for vlRetificacao(2),
                ' each only when positive. For example, an entry of type P with vlVerba 100,
                ' vlRetificacao(1) 10 and vlRetificacao(2) 0 yields a P row of 100 with a blank
                ' campo5 and a D row of 10 with campo5 "D".
                For j = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelAt, 1)
                    ' The slot is appended before vlVerba is tested, so an entry whose base value
                    ' is zero or negative still leaves an unfilled row. Such rows keep default
                    ' fields and are passed on below only if that default campo2 trims to one of
                    ' the letters P, V, D or F.
                    ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                    If LocVerbasNivelAt(j, Nivel).vlVerba > 0 Then
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelAt(j, Nivel).cdverba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = LocVerbasNivelAt(j, Nivel).tpVerba
                        ' Descriptions are cut to 22 characters here and again when copied into
                        ' arrTRAUX, so text beyond 22 characters never reaches the output tables.
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelAt(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelAt(j, Nivel).vlVerba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = " " 'Tipo de verba Provento/desconto
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelAt(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelAt(j, Nivel).qtVerba
                    End If
                    ' The first adjustment amount becomes a separate desconto row (D) marked "D"
                    ' in campo5. The exception is an entry of type F, which stays F and so ends up
                    ' in the formula table instead.
                    If LocVerbasNivelAt(j, Nivel).vlRetificacao(1) > 0 Then
                        ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelAt(j, Nivel).cdverba
                        If LocVerbasNivelAt(j, Nivel).tpVerba = "F" Then
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "F"
                        Else
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "D"
                        End If
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelAt(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelAt(j, Nivel).vlRetificacao(1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = "D"
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelAt(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelAt(j, Nivel).qtVerba
                    End If
                    ' The second adjustment amount becomes a provento row (P) marked "C" in
                    ' campo5, again keeping type F entries as F. As a result, adjustment rows are
                    ' never of type V; only base rows can be vantagens.
                    If LocVerbasNivelAt(j, Nivel).vlRetificacao(2) > 0 Then
                        ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelAt(j, Nivel).cdverba
                        If LocVerbasNivelAt(j, Nivel).tpVerba = "F" Then
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "F"
                        Else
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "P"
                        End If
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelAt(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelAt(j, Nivel).vlRetificacao(2)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = "C"
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelAt(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelAt(j, Nivel).qtVerba
                    End If
                Next
            ElseIf i = 2 Then
                ' Same three-way expansion as the first branch, reading LocVerbasNivelAp at the
                ' same level column.
                For j = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelAp, 1)
                    ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                    If LocVerbasNivelAp(j, Nivel).vlVerba > 0 Then
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelAp(j, Nivel).cdverba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = LocVerbasNivelAp(j, Nivel).tpVerba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelAp(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelAp(j, Nivel).vlVerba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = " " 'Tipo de verba Provento/desconto
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelAp(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelAp(j, Nivel).qtVerba
                    End If
                    If LocVerbasNivelAp(j, Nivel).vlRetificacao(1) > 0 Then
                        ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelAp(j, Nivel).cdverba
                        If LocVerbasNivelAp(j, Nivel).tpVerba = "F" Then
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "F"
                        Else
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "D"
                        End If
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelAp(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelAp(j, Nivel).vlRetificacao(1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = "D"
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelAp(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelAp(j, Nivel).qtVerba
                    End If
                    If LocVerbasNivelAp(j, Nivel).vlRetificacao(2) > 0 Then
                        ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelAp(j, Nivel).cdverba
                        If LocVerbasNivelAp(j, Nivel).tpVerba = "F" Then
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "F"
                        Else
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "P"
                        End If
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelAp(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelAp(j, Nivel).vlRetificacao(2)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = "C"
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelAp(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelAp(j, Nivel).qtVerba
                    End If
                Next
            ElseIf i = 3 Then
                ' Same three-way expansion, reading LocVerbasNivelPe at the same level column.
                For j = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelPe, 1)
                    ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                    If LocVerbasNivelPe(j, Nivel).vlVerba > 0 Then
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelPe(j, Nivel).cdverba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = LocVerbasNivelPe(j, Nivel).tpVerba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelPe(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelPe(j, Nivel).vlVerba
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = " " 'Tipo de verba Provento/desconto
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelPe(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelPe(j, Nivel).qtVerba
                    End If
                    If LocVerbasNivelPe(j, Nivel).vlRetificacao(1) > 0 Then
                        ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelPe(j, Nivel).cdverba
                        If LocVerbasNivelPe(j, Nivel).tpVerba = "F" Then
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "F"
                        Else
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "D"
                        End If
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelPe(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelPe(j, Nivel).vlRetificacao(1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = "D"
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelPe(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelPe(j, Nivel).qtVerba
                    End If
                    If LocVerbasNivelPe(j, Nivel).vlRetificacao(2) > 0 Then
                        ReDim Preserve ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1) + 1)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo1 = LocVerbasNivelPe(j, Nivel).cdverba
                        If LocVerbasNivelPe(j, Nivel).tpVerba = "F" Then
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "F"
                        Else
                            ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo2 = "P"
                        End If
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo3 = Strings.Left(LocVerbasNivelPe(j, Nivel).dsVerba, 22)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo4 = LocVerbasNivelPe(j, Nivel).vlRetificacao(2)
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo5 = "C"
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo6 = LocVerbasNivelPe(j, Nivel).vlComplementoNr 'Valor a descontar
                        ArrLoc(VB6ArrayMethods.UBound6(ArrLoc, 1)).campo7 = LocVerbasNivelPe(j, Nivel).qtVerba
                    End If
                Next
            End If
            ' Collects the P rows into locVerbasAux, replacing the one-letter type in campo2 with
            ' the four-letter group name PROV. The layout steps and aux9 compare against that
            ' name.
            For j = 1 To VB6ArrayMethods.UBound6(ArrLoc, 1)
                If Trim(ArrLoc(j).campo2) = "P" Then
                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = ArrLoc(j).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = ArrLoc(j).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = ArrLoc(j).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = ArrLoc(j).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = ArrLoc(j).campo6
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = ArrLoc(j).campo7
                End If
            Next
            ' Called while locVerbasAux holds only this group's rows. Whatever order and content
            ' it leaves there is what gets copied next, so it must run after the filter loop and
            ' before the copy.
            ClassificaArray("P")
            ' arrTRAUX is rebuilt per source by appending the PROV group, then VANT, then DESC.
            ' The layout loops below scan it in that order, which is why the proventos come before
            ' the vantagens in the left column of each block.
            ReDim arrTRAUX(0)
            For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                ReDim Preserve arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1) + 1)
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo1 = locVerbasAux(j).campo1
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo2 = "PROV"
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo3 = Strings.Left(locVerbasAux(j).campo3, 22)
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo4 = locVerbasAux(j).campo4
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo5 = locVerbasAux(j).campo5
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo6 = locVerbasAux(j).campo6
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo7 = locVerbasAux(j).campo7
            Next

            ' locVerbasAux is cleared before each group so that ClassificaArray sees only that
            ' group's rows.
            ReDim locVerbasAux(0)
            For j = 1 To VB6ArrayMethods.UBound6(ArrLoc, 1)
                ' Only base rows can match here, since adjustment rows are always set to F, D or
                ' P.
                If Trim(ArrLoc(j).campo2) = "V" Then
                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = ArrLoc(j).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = ArrLoc(j).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = ArrLoc(j).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = ArrLoc(j).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = ArrLoc(j).campo6
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = ArrLoc(j).campo7
                End If
            Next

            ' Same role as for the P group, now applied to the V rows just gathered.
            ClassificaArray("V")
            For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                ReDim Preserve arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1) + 1)
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo1 = locVerbasAux(j).campo1
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo2 = "VANT"
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo3 = Strings.Left(locVerbasAux(j).campo3, 22)
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo4 = locVerbasAux(j).campo4
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo5 = locVerbasAux(j).campo5
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo6 = locVerbasAux(j).campo6
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo7 = locVerbasAux(j).campo7
            Next
            ' Gathers the D rows, which include every non-F first-adjustment row built above as
            ' well as base rows of type D.
            ReDim locVerbasAux(0)
            For j = 1 To VB6ArrayMethods.UBound6(ArrLoc, 1)
                If Trim(ArrLoc(j).campo2) = "D" Then
                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = ArrLoc(j).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = ArrLoc(j).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = ArrLoc(j).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = ArrLoc(j).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = ArrLoc(j).campo6
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = ArrLoc(j).campo7
                End If
            Next
            ' Same role for the D rows. They are appended last, so arrTRAUX always ends with the
            ' DESC group.
            ClassificaArray("D")
            k = VB6ArrayMethods.UBound6(arrTRAUX, 1)
            For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                ReDim Preserve arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1) + 1)
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo1 = locVerbasAux(j).campo1
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo2 = "DESC"
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo3 = Strings.Left(locVerbasAux(j).campo3, 22)
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo4 = locVerbasAux(j).campo4
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo5 = locVerbasAux(j).campo5
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo6 = locVerbasAux(j).campo6
                arrTRAUX(VB6ArrayMethods.UBound6(arrTRAUX, 1)).campo7 = locVerbasAux(j).campo7
            Next

            If j - 1 > k Then
                k = j
            End If


            ' The target table for this source is reset to one empty row; rows are then added one
            ' at a time as the blocks grow.
            If i = 1 Then
                ReDim locTotNivelAt(0)
            ElseIf i = 2 Then
                ReDim locTotNivelAp(0)
            ElseIf i = 3 Then
                ReDim locTotNivelPe(0)
            End If
            ' l is the table row being written. It starts at 0 so the first left-column row of the
            ' campo7 = "4" block lands on row 1, and aux9 is emptied so that row gets its label.
            Dim l As Short
            l = 0
            aux9.Value = ""
            'Passa todos os proventos de Não Incorpora nos arays ID=4
            If i = 1 Then
                ' Left column of the first block: each non-DESC row (PROV or VANT) whose campo7
                ' equals "4" fills campo1 to campo7 of consecutive rows from 1. Rows whose campo7
                ' is not "1" to "4" are placed in no block at all.
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "4" And arrTRAUX(j).campo2 <> "DESC" Then  'Quando for Provento e Nao Incorporável
                        l = l + 1
                        ' Grows the table by one row whenever l passes its upper bound, so the
                        ' table ends as long as the longest column of all blocks stacked together.
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        locTotNivelAt(l).campo1 = arrTRAUX(j).campo1 ' verba
                        ' A label is written only when it differs from the last one written. The
                        ' first PROV row and the first VANT row of a run carry their label, and
                        ' the rest keep the default.
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo2 = arrTRAUX(j).campo2 ' Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' The right column restarts at row 1 so that the n-th desconto sits beside the
                ' n-th provento. If there are more descontos, the table grows and the extra rows
                ' have default left-column fields.
                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "4" And arrTRAUX(j).campo2 = "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then Exit Sub
                        locTotNivelAt(l).campo8 = arrTRAUX(j).campo1 ' verba
                        ' aux9 still holds the last left-column label or is empty, so the first
                        ' DESC row differs from it and gets the DESC label in campo9.
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If

                        locTotNivelAt(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo13 = arrTRAUX(j).campo6 ' Linha Vazia
                        locTotNivelAt(l).campo14 = arrTRAUX(j).campo7 ' Linha Vazia
                    End If
                Next

                'Passa todos os proventos de Incorpora nos arays ID=3
                p = VB6ArrayMethods.UBound6(locTotNivelAt, 1)
                ' Both columns of the campo7 = "3" block start at p + 1, below the longer column
                ' of block 4. For example, three proventos and one desconto in block 4 give p = 3,
                ' so block 3 begins at row 4 on both sides.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "3" And arrTRAUX(j).campo2 <> "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If

                        locTotNivelAt(l).campo1 = arrTRAUX(j).campo1 ' verba
                        ' aux9 is not cleared between block 4 and block 3, so a label is written
                        ' only when it changes. For example, if block 4 had PROV rows but no
                        ' vantagens or descontos, aux9 still reads PROV and the first PROV row of
                        ' block 3 is written without a label.
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' The right column of block 3 also starts after row p, pairing its descontos with
                ' that block's proventos rather than with block 4's rows.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "3" And arrTRAUX(j).campo2 = "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then Exit Sub
                        locTotNivelAt(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next

            ElseIf i = 2 Then

                ' Same block-4 layout for the Ap table; l starts from the 0 set before this
                ' branch.
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "4" And arrTRAUX(j).campo2 <> "DESC" Then  'Quando for Provento e Nao Incorporável
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        locTotNivelAp(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Descontos of block 4 restart at row 1 beside the proventos, as in the At branch.
                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "4" And arrTRAUX(j).campo2 = "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then Exit Sub
                        locTotNivelAp(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                'Passa todos os proventos de Incorpora nos arays ID=3
                p = VB6ArrayMethods.UBound6(locTotNivelAp, 1)
                ' Block 3 of the Ap table starts below the longer column of its block 4.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "3" And arrTRAUX(j).campo2 <> "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        locTotNivelAp(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Right column of block 3 restarts at the same base row p.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "3" And arrTRAUX(j).campo2 = "DESC" Then ' Tipo 1 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then Exit Sub
                        locTotNivelAp(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next

            ElseIf i = 3 Then

                ' Same block-4 layout for the Pe table, again starting from l = 0.
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "4" And arrTRAUX(j).campo2 <> "DESC" Then  'Quando for Provento e Nao Incorporável
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        locTotNivelPe(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Descontos of block 4 restart at row 1 of the Pe table.
                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "4" And arrTRAUX(j).campo2 = "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then Exit Sub
                        locTotNivelPe(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                'Passa todos os proventos de Incorpora nos arays ID=3
                p = VB6ArrayMethods.UBound6(locTotNivelPe, 1)
                ' Block 3 of the Pe table starts below the longer column of its block 4.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "3" And arrTRAUX(j).campo2 <> "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        locTotNivelPe(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Right column of block 3 restarts at the same base row p.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "3" And arrTRAUX(j).campo2 = "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then Exit Sub
                        locTotNivelPe(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
            End If

            ' aux9 is cleared before the campo7 = "2" block. Unlike block 3, its first row
            ' therefore gets its label even when it belongs to the same group as the last row
            ' written.
            aux9.Value = ""
            'Passa todos os proventos de Média nos arays ID=2
            If i = 1 Then

                'Passa todos os proventos de Média e fórmula nos arays Total Nível ID=2 ( Média )
                p = VB6ArrayMethods.UBound6(locTotNivelAt, 1)
                ' Block 2 starts after every row used by blocks 4 and 3, with the same two-column
                ' layout and growth rule as above.
                l = p

                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "2" And arrTRAUX(j).campo2 <> "DESC" Then ' Tipo 2 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        locTotNivelAt(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Descontos of block 2 start at the same base row as its proventos, so the two
                ' columns line up.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "2" And arrTRAUX(j).campo2 = "DESC" Then ' Tipo 2 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        locTotNivelAt(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                'Passa todos os proventos de Fórmula nos arays ID=1
                p = VB6ArrayMethods.UBound6(locTotNivelAt, 1)
                ' Block 1 starts below the longer column of block 2. aux9 is carried over from
                ' block 2 without a reset, so the label-change rule runs on across the two blocks.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "1" And arrTRAUX(j).campo2 <> "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        locTotNivelAt(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo2 = arrTRAUX(j).campo2 ' Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Right column of block 1 restarts at the same base row p.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "1" And arrTRAUX(j).campo2 = "DESC" Then ' Tipo 1 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAt, 1) Then
                            ReDim Preserve locTotNivelAt(VB6ArrayMethods.UBound6(locTotNivelAt, 1) + 1)
                        End If
                        locTotNivelAt(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAt(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAt(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAt(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAt(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAt(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAt(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
            ElseIf i = 2 Then

                'Passa todos os proventos de Média e Fórmula nos arays Total Nível ID=2 ( Média )
                p = VB6ArrayMethods.UBound6(locTotNivelAp, 1)
                ' Block 2 of the Ap table starts after every row used by blocks 4 and 3.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "2" And arrTRAUX(j).campo2 <> "DESC" Then ' Tipo 2 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        locTotNivelAp(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo2 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Descontos of block 2 start at the same base row.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "2" And arrTRAUX(j).campo2 = "DESC" Then ' Tipo 2 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        locTotNivelAp(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                'Passa todos os proventos de Fórmula nos arays ID=1
                p = VB6ArrayMethods.UBound6(locTotNivelAp, 1)
                ' Block 1 of the Ap table starts below the longer column of block 2.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "1" And arrTRAUX(j).campo2 <> "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        locTotNivelAp(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo2 = arrTRAUX(j).campo2 ' Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Right column of block 1 restarts at the same base row p.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "1" And arrTRAUX(j).campo2 = "DESC" Then ' Tipo 1 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelAp, 1) Then
                            ReDim Preserve locTotNivelAp(VB6ArrayMethods.UBound6(locTotNivelAp, 1) + 1)
                        End If
                        locTotNivelAp(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelAp(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelAp(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelAp(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelAp(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelAp(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelAp(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
            ElseIf i = 3 Then
                'Passa todos os proventos de Média e Fórmula nos arays Total Nível ID=2 ( Média )
                p = VB6ArrayMethods.UBound6(locTotNivelPe, 1)
                ' Block 2 of the Pe table starts after every row used by blocks 4 and 3.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "2" And arrTRAUX(j).campo2 <> "DESC" Then ' Tipo 2 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        locTotNivelPe(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo2 = arrTRAUX(j).campo2
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Descontos of block 2 start at the same base row.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "2" And arrTRAUX(j).campo2 = "DESC" Then ' Tipo 2 para Titulo
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        locTotNivelPe(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                'Passa todos os proventos de Fórmula nos arays ID=1
                p = VB6ArrayMethods.UBound6(locTotNivelPe, 1)
                ' Block 1 of the Pe table starts below the longer column of block 2.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "1" And arrTRAUX(j).campo2 <> "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        locTotNivelPe(l).campo1 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo2 = arrTRAUX(j).campo2 ' Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo3 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo4 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo5 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo6 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo7 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
                ' Right column of block 1 restarts at the same base row p.
                l = p
                For j = 1 To VB6ArrayMethods.UBound6(arrTRAUX, 1)
                    If arrTRAUX(j).campo7 = "1" And arrTRAUX(j).campo2 = "DESC" Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelPe, 1) Then
                            ReDim Preserve locTotNivelPe(VB6ArrayMethods.UBound6(locTotNivelPe, 1) + 1)
                        End If
                        locTotNivelPe(l).campo8 = arrTRAUX(j).campo1 ' verba
                        If aux9.Value <> arrTRAUX(j).campo2 Then
                            locTotNivelPe(l).campo9 = arrTRAUX(j).campo2 ' WLR Provento
                            aux9.Value = arrTRAUX(j).campo2
                        End If
                        locTotNivelPe(l).campo10 = arrTRAUX(j).campo3 ' descrição
                        locTotNivelPe(l).campo11 = arrTRAUX(j).campo4 'Txt Valor
                        locTotNivelPe(l).campo12 = arrTRAUX(j).campo5 ' Linha Vazia
                        locTotNivelPe(l).campo13 = arrTRAUX(j).campo6 'Linha Vazia
                        locTotNivelPe(l).campo14 = arrTRAUX(j).campo7 'Linha Vazia
                    End If
                Next
            End If

            ' Formula rows are gathered from ArrLoc: base rows of type F and adjustment rows of F
            ' entries. Only campo1 to campo6 are copied, so the qtVerba value in campo7 does not
            ' reach the formula table.
            ReDim locVerbasAux(0)
            For j = 1 To VB6ArrayMethods.UBound6(ArrLoc, 1)
                If Trim(ArrLoc(j).campo2) = "F" Then

                    ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = ArrLoc(j).campo1
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "FORM"
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = ArrLoc(j).campo3
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = ArrLoc(j).campo4
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = ArrLoc(j).campo5
                    locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = ArrLoc(j).campo6
                End If
            Next
            ' Called with locVerbasAux holding only the F rows; its result is what is split into
            ' halves below.
            ClassificaArray("F")

            If i = 1 Then
                ' k is the size of the left half, n / 2 rounded up for odd counts. For example, 5
                ' rows give 5 / 2 + 0.5 = 3, so rows 1 to 3 go left and rows 4 to 5 go right. For
                ' even counts the sum has a fraction that passes through CStr, Val and conversion
                ' to Short, so the result follows the current culture's decimal separator and that
                ' conversion's rounding. 0 rows give k = 0.
                k = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))
                ' The table is sized to exactly k rows past the unused row 0, and the left half
                ' fills all of them.
                ReDim locTotNivelFAt(k)
                l = 0
                ' Left half: the first k rows of locVerbasAux fill campo1 to campo6 of rows 1 to k
                ' in order. Each row keeps the FORM label, since no aux9 check is made here.
                For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                    If j <= k Then
                        l = l + 1
                        locTotNivelFAt(l).campo1 = locVerbasAux(j).campo1
                        locTotNivelFAt(l).campo2 = locVerbasAux(j).campo2
                        locTotNivelFAt(l).campo3 = locVerbasAux(j).campo3
                        locTotNivelFAt(l).campo4 = locVerbasAux(j).campo4
                        locTotNivelFAt(l).campo5 = locVerbasAux(j).campo5
                        locTotNivelFAt(l).campo6 = locVerbasAux(j).campo6
                    End If
                Next

                l = 0
                ' Right half: the remaining rows fill campo7 to campo12, starting again at row 1.
                ' Row 1 thus shows item 1 beside item k + 1.
                For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                    If j > k Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelFAt, 1) Then Exit Sub
                        locTotNivelFAt(l).campo7 = locVerbasAux(j).campo1
                        locTotNivelFAt(l).campo8 = locVerbasAux(j).campo2
                        locTotNivelFAt(l).campo9 = locVerbasAux(j).campo3
                        locTotNivelFAt(l).campo10 = locVerbasAux(j).campo4
                        locTotNivelFAt(l).campo11 = locVerbasAux(j).campo5
                        locTotNivelFAt(l).campo12 = locVerbasAux(j).campo6
                    End If
                Next
            ElseIf i = 2 Then
                ' Same halving rule applied to the Ap formula rows.
                k = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))
                ReDim locTotNivelFAp(k)
                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                    If j <= k Then
                        l = l + 1
                        locTotNivelFAp(l).campo1 = locVerbasAux(j).campo1
                        locTotNivelFAp(l).campo2 = locVerbasAux(j).campo2
                        locTotNivelFAp(l).campo3 = locVerbasAux(j).campo3
                        locTotNivelFAp(l).campo4 = locVerbasAux(j).campo4
                        locTotNivelFAp(l).campo5 = locVerbasAux(j).campo5
                        locTotNivelFAp(l).campo6 = locVerbasAux(j).campo6
                    End If
                Next

                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                    If j > k Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelFAp, 1) Then Exit Sub
                        locTotNivelFAp(l).campo7 = locVerbasAux(j).campo1
                        locTotNivelFAp(l).campo8 = locVerbasAux(j).campo2
                        locTotNivelFAp(l).campo9 = locVerbasAux(j).campo3
                        locTotNivelFAp(l).campo10 = locVerbasAux(j).campo4
                        locTotNivelFAp(l).campo11 = locVerbasAux(j).campo5
                        locTotNivelFAp(l).campo12 = locVerbasAux(j).campo6
                    End If
                Next
            ElseIf i = 3 Then
                ' Same halving rule applied to the Pe formula rows.
                k = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))
                ReDim locTotNivelFPe(k)
                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                    If j <= k Then
                        l = l + 1
                        locTotNivelFPe(l).campo1 = locVerbasAux(j).campo1
                        locTotNivelFPe(l).campo2 = locVerbasAux(j).campo2
                        locTotNivelFPe(l).campo3 = locVerbasAux(j).campo3
                        locTotNivelFPe(l).campo4 = locVerbasAux(j).campo4
                        locTotNivelFPe(l).campo5 = locVerbasAux(j).campo5
                        locTotNivelFPe(l).campo6 = locVerbasAux(j).campo6
                    End If
                Next

                l = 0
                For j = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
                    If j > k Then
                        l = l + 1
                        If l > VB6ArrayMethods.UBound6(locTotNivelFPe, 1) Then Exit Sub
                        locTotNivelFPe(l).campo7 = locVerbasAux(j).campo1
                        locTotNivelFPe(l).campo8 = locVerbasAux(j).campo2
                        locTotNivelFPe(l).campo9 = locVerbasAux(j).campo3
                        locTotNivelFPe(l).campo10 = locVerbasAux(j).campo4
                        locTotNivelFPe(l).campo11 = locVerbasAux(j).campo5
                        locTotNivelFPe(l).campo12 = locVerbasAux(j).campo6
                    End If
                Next
            End If

        Next

    End Sub

End Class
