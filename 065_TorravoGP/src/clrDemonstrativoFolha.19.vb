' Builds the printable right-hand (D) side of one level's items and adds their values into the
' fund totals. ClassificaArrayVerbaNivelD reads LocVerbasNivelD for the given level and expands
' each item into a base row and retification-difference rows. It then gathers the rows into PROV,
' VANT and DESC groups, and later FORM, each group passing through the shared locVerbasAux buffer
' and ClassificaArray before being copied on. The grouped rows are split into a left column
' (campo1 to campo6, campo15) and a right column (campo7 to campo12, campo30) of the shared arrays
' locTotNivel and locTotNivelF. Finally the per-item net values in glfMtzVerbasTotaisD are added
' into glfTotaisFundo.
Imports System.Math
Imports GP.Dominio
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    '================================================================
    Dim locTotNivel() As typQualquer, locTotNivelF() As typQualquer, _
      locVerbasAux() As typQualquer

    ''' <summary>
    ''' Nivel selects the second index of LocVerbasNivelD throughout. Every array built here keeps
    ''' slot 0 empty and fills rows from 1, which is why each append does ReDim Preserve to UBound6
    ''' + 1 and then writes at the new upper bound.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivelD(ByVal Nivel)
        Dim x2 As Short
        Dim x As Short, c As Short
        Dim locDemonstrativoD() As typQualquer
        ' Both buffers start with only the empty slot 0, so when no item qualifies the later copy
        ' loops run zero times.
        ReDim locVerbasAux(0)
        ReDim locDemonstrativoD(0)
        LocNrProv = 0
        LocNrDesc = 0
        '=================================================================
        'ELABORACAO DOS TOTAIS DO LADO DIREITO
        '===================---- -----------------
        ReDim glfMtzVerbasTotaisD(UBound6(LocVerbasNivelD, 1))
        For c = 1 To UBound6(LocVerbasNivel, 1)
            glfMtzVerbasTotaisD(c).cdVerba = CStr(LocVerbasNivelD(c, Nivel).cdverba)
            ' The difference is turned into text and any comma becomes a dot because Val reads
            ' only a dot as decimal separator. For example, 150 minus 20.5 gives "129,5" under a
            ' comma culture, which becomes 129.5 instead of 129.
            glfMtzVerbasTotaisD(c).vlVerba = Val(Replace(CStr(LocVerbasNivelD(c, Nivel).vlVerba - LocVerbasNivelD(c, Nivel).vlRetificacao(2)), ",", "."))
        Next c
        ' Each item can yield up to three rows: its own amount when positive, a debit difference
        ' from vlRetificacao(1) and a credit difference from vlRetificacao(2). An item with all
        ' three at zero or below contributes nothing.
        For c = 1 To UBound6(LocVerbasNivelD, 1)
            'PROVENTOS DE MATRICULA
            If LocVerbasNivelD(c, Nivel).vlVerba > 0 Then
                ReDim Preserve locDemonstrativoD(UBound6(locDemonstrativoD, 1) + 1)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo1 = CStr(LocVerbasNivelD(c, Nivel).cdverba)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo2 = LocVerbasNivelD(c, Nivel).tpVerba
                ' Descriptions are cut to 22 characters; campo5 is a blank here, which sets the
                ' base row apart from the D and C difference rows.
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo3 = Left(LocVerbasNivelD(c, Nivel).dsVerba, 22)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo4 = CStr(LocVerbasNivelD(c, Nivel).vlVerba)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo5 = " "
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo6 = LocVerbasNivelD(c, Nivel).vlComplementoNr
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo15 = LocVerbasNivelD(c, Nivel).tpCalculo
            End If
            'DESCONTOS DIFERENCA RETIFICACAO
            If LocVerbasNivelD(c, Nivel).vlRetificacao(1) > 0 Then
                ReDim Preserve locDemonstrativoD(UBound6(locDemonstrativoD, 1) + 1)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo1 = CStr(LocVerbasNivelD(c, Nivel).cdverba)
                ' Items of type F keep F even for their differences, so those rows later join the
                ' FORM group instead of DESC; every other item's debit difference becomes D.
                If LocVerbasNivelD(c, Nivel).tpVerba = "F" Then
                    locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo2 = "F"
                Else
                    locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo2 = "D"
                End If
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo3 = Left(LocVerbasNivelD(c, Nivel).dsVerba, 22)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo4 = LocVerbasNivelD(c, Nivel).vlRetificacao(1)
                ' campo5 D flags the debit difference, and campo6 carries its complement from
                ' vlComplRetificacao(1).
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo5 = "D"
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo6 = LocVerbasNivelD(c, Nivel).vlComplRetificacao(1)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo15 = LocVerbasNivelD(c, Nivel).tpCalculo
            End If
            'PROVENTOS DIFERENCA RETIFICACAO
            If LocVerbasNivelD(c, Nivel).vlRetificacao(2) > 0 Then
                ReDim Preserve locDemonstrativoD(UBound6(locDemonstrativoD, 1) + 1)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo1 = CStr(LocVerbasNivelD(c, Nivel).cdverba)
                ' Credit differences of non-F items become P, so they join the PROV group next,
                ' with campo5 set to C.
                If LocVerbasNivelD(c, Nivel).tpVerba = "F" Then
                    locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo2 = "F"
                Else
                    locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo2 = "P"
                End If
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo3 = Left(LocVerbasNivelD(c, Nivel).dsVerba, 22)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo4 = LocVerbasNivelD(c, Nivel).vlRetificacao(2)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo5 = "C"
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo6 = LocVerbasNivelD(c, Nivel).vlComplRetificacao(2)
                locDemonstrativoD(UBound6(locDemonstrativoD, 1)).campo15 = LocVerbasNivelD(c, Nivel).tpCalculo
            End If
        Next c
        ' Rows are grouped by the trimmed letter in campo2: P, V, D and F. Rows carrying any other
        ' letter appear in no group.
        For c = 1 To UBound6(locDemonstrativoD, 1)
            'PROVENTOS VARIAVEIS
            If Trim(locDemonstrativoD(c).campo2) = "P" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locDemonstrativoD(c).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locDemonstrativoD(c).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locDemonstrativoD(c).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locDemonstrativoD(c).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locDemonstrativoD(c).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locDemonstrativoD(c).campo15
            End If
        Next c
        ' ClassificaArray receives only the group letter and works on the shared locVerbasAux. The
        ' rows are read back from that buffer afterwards, so whatever order it leaves there is the
        ' order copied into locTab1.
        ClassificaArray("P")
        Dim locTab1() As typQualquer
        ReDim locTab1(0)
        ' locTab1 collects PROV, then VANT, then DESC rows in that order; the chkLado split below
        ' relies on the non-DESC rows coming first.
        For c = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locTab1(UBound6(locTab1, 1) + 1)
            locTab1(UBound6(locTab1, 1)).campo1 = locVerbasAux(c).campo1
            locTab1(UBound6(locTab1, 1)).campo2 = "PROV"
            locTab1(UBound6(locTab1, 1)).campo3 = Left(locVerbasAux(c).campo3, 22)
            locTab1(UBound6(locTab1, 1)).campo4 = locVerbasAux(c).campo4
            locTab1(UBound6(locTab1, 1)).campo5 = locVerbasAux(c).campo5
            locTab1(UBound6(locTab1, 1)).campo6 = locVerbasAux(c).campo6
            locTab1(UBound6(locTab1, 1)).campo15 = locVerbasAux(c).campo15
        Next c

        ' The buffer is emptied before each group, so ClassificaArray only ever sees one group's
        ' rows.
        ReDim locVerbasAux(0)
        'VANTAGEM PESSOAL
        For c = 1 To UBound6(locDemonstrativoD, 1)
            If Trim(locDemonstrativoD(c).campo2) = "V" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locDemonstrativoD(c).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locDemonstrativoD(c).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locDemonstrativoD(c).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locDemonstrativoD(c).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locDemonstrativoD(c).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locDemonstrativoD(c).campo15
            End If
        Next c
        ClassificaArray("V")
        For c = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locTab1(UBound6(locTab1, 1) + 1)
            locTab1(UBound6(locTab1, 1)).campo1 = locVerbasAux(c).campo1
            locTab1(UBound6(locTab1, 1)).campo2 = "VANT"
            locTab1(UBound6(locTab1, 1)).campo3 = Left(locVerbasAux(c).campo3, 22)
            locTab1(UBound6(locTab1, 1)).campo4 = locVerbasAux(c).campo4
            locTab1(UBound6(locTab1, 1)).campo5 = locVerbasAux(c).campo5
            locTab1(UBound6(locTab1, 1)).campo6 = locVerbasAux(c).campo6
            locTab1(UBound6(locTab1, 1)).campo15 = locVerbasAux(c).campo15
        Next c

        ReDim locVerbasAux(0)
        'DESCONTOS
        For c = 1 To UBound6(locDemonstrativoD, 1)
            If Trim(locDemonstrativoD(c).campo2) = "D" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locDemonstrativoD(c).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locDemonstrativoD(c).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locDemonstrativoD(c).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locDemonstrativoD(c).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locDemonstrativoD(c).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locDemonstrativoD(c).campo15
            End If
        Next c
        ClassificaArray("D")
        For c = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve locTab1(UBound6(locTab1, 1) + 1)
            locTab1(UBound6(locTab1, 1)).campo1 = locVerbasAux(c).campo1
            locTab1(UBound6(locTab1, 1)).campo2 = "DESC"
            locTab1(UBound6(locTab1, 1)).campo3 = Left(locVerbasAux(c).campo3, 22)
            locTab1(UBound6(locTab1, 1)).campo4 = locVerbasAux(c).campo4
            locTab1(UBound6(locTab1, 1)).campo5 = locVerbasAux(c).campo5
            locTab1(UBound6(locTab1, 1)).campo6 = locVerbasAux(c).campo6
            locTab1(UBound6(locTab1, 1)).campo15 = locVerbasAux(c).campo15
        Next c

        ' Holds the last group label written in the current column, so a label such as PROV is set
        ' only on the first row of its group in each column.
        Dim x1 As New VBLibrary.VB6FixedString(4)
        LocProv = 0 : LocDesc = 0
        ' With chkLado at 1, DESC rows go to the right column and all other rows to the left. The
        ' array gets at least as many rows as the larger side, and x becomes the count of non-DESC
        ' rows, which are exactly the first LocProv entries of locTab1.
        If chkLado.Value = 1 Then
            For c = 1 To UBound6(locTab1, 1)
                If locTab1(c).campo2 = "DESC" Then
                    LocDesc += 1
                Else
                    LocProv += 1
                End If
            Next c
            If LocDesc > LocProv Then x = LocDesc Else x = LocProv
            ' x*2/2 equals x, and the added 0.5 passes through CStr and Val. The size therefore
            ' comes out as x or one more, depending on how the half is read back, and never less
            ' than x.
            ReDim locTotNivel(CInt(Val(CStr((x * 2 / 2) + 0.5))))
            x = LocProv
        Else
            ' Without chkLado the rows are simply halved in order: for 7 rows, 7/2+0.5 is 4, so
            ' four rows go left and three go right, and DESC rows may land on either side.
            x = CShort(Val(CStr(UBound6(locTab1, 1) / 2 + 0.5)))
            ReDim locTotNivel(CInt(x))
        End If

        ' Left column: the first x rows of locTab1 fill campo1 to campo6 and campo15 of rows 1 to
        ' x.
        For c = 1 To UBound6(locTab1, 1)
            If c <= x Then
                x2 += 1
                locTotNivel(x2).campo1 = locTab1(c).campo1
                If x1.Value <> locTab1(c).campo2 Then
                    locTotNivel(x2).campo2 = locTab1(c).campo2
                    x1.Value = locTab1(c).campo2
                End If
                locTotNivel(x2).campo3 = locTab1(c).campo3
                locTotNivel(x2).campo4 = locTab1(c).campo4
                locTotNivel(x2).campo5 = locTab1(c).campo5
                locTotNivel(x2).campo6 = locTab1(c).campo6
                locTotNivel(x2).campo15 = locTab1(c).campo15
            End If
        Next c
        x2 = 0 : x1.Value = ""
        ' Right column: the remaining rows fill campo7 to campo12 and campo30, starting again from
        ' row 1 so they sit beside the left entries.
        For c = 1 To UBound6(locTab1, 1)
            If c > x Then
                x2 += 1
                ' If the right side outgrows the array, Exit Sub leaves the whole method, so the
                ' FORM layout and the fund totals below are not done for that call.
                If x2 > UBound6(locTotNivel, 1) Then
                    Exit Sub
                End If
                locTotNivel(x2).campo7 = locTab1(c).campo1
                If x1.Value <> locTab1(c).campo2 Then
                    locTotNivel(x2).campo8 = locTab1(c).campo2
                    x1.Value = locTab1(c).campo2
                End If
                locTotNivel(x2).campo9 = locTab1(c).campo3
                locTotNivel(x2).campo10 = locTab1(c).campo4
                locTotNivel(x2).campo11 = locTab1(c).campo5
                locTotNivel(x2).campo12 = locTab1(c).campo6
                locTotNivel(x2).campo30 = locTab1(c).campo15
            End If
        Next c
        ' locVerbasAux still holds the DESC rows here. Those with tpCalculo 6 in campo15 are split
        ' at the same x into the two column sets of the local locTab2.
        Dim locTab2() As typQualquer
        ReDim locTab2(x)
        x2 = 0
        For c = 1 To UBound6(locVerbasAux, 1)
            If c <= x Then
                If locVerbasAux(c).campo15 = "6" Then
                    x2 += 1
                    locTab2(x2).campo1 = locVerbasAux(c).campo1
                    locTab2(x2).campo2 = locVerbasAux(c).campo2
                    locTab2(x2).campo3 = locVerbasAux(c).campo3
                    locTab2(x2).campo4 = locVerbasAux(c).campo4
                    locTab2(x2).campo5 = locVerbasAux(c).campo5
                    locTab2(x2).campo6 = locVerbasAux(c).campo6
                    locTab2(x2).campo15 = locVerbasAux(c).campo15
                End If
            End If
        Next c
        x2 = 0
        For c = 1 To UBound6(locVerbasAux, 1)
            If c > x Then
                If locVerbasAux(c).campo15 = "6" Then
                    x2 += 1
                    ' As above, overflowing locTab2 ends the method before the FORM and totals
                    ' steps.
                    If x2 > UBound6(locTab2, 1) Then
                        Exit Sub
                    End If
                    locTab2(x2).campo7 = locVerbasAux(c).campo1
                    locTab2(x2).campo8 = locVerbasAux(c).campo2
                    locTab2(x2).campo9 = locVerbasAux(c).campo3
                    locTab2(x2).campo10 = locVerbasAux(c).campo4
                    locTab2(x2).campo11 = locVerbasAux(c).campo5
                    locTab2(x2).campo12 = locVerbasAux(c).campo6
                    locTab2(x2).campo30 = locVerbasAux(c).campo15
                End If
            End If
        Next c
        ' FORM rows come from F items and from the retification differences of F items.
        ReDim locVerbasAux(0)
        'FORMACAO DO PROLABORE
        For c = 1 To UBound6(locDemonstrativoD, 1)
            If Trim(locDemonstrativoD(c).campo2) = "F" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locDemonstrativoD(c).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locDemonstrativoD(c).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locDemonstrativoD(c).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locDemonstrativoD(c).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locDemonstrativoD(c).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locDemonstrativoD(c).campo15
            End If
        Next c
        ClassificaArray("F")

        ' FORM rows get their own two-column array, halved like the default layout: 5 rows give
        ' 5/2+0.5 = 3, so three go left and two go right. Unlike locTab1, every row here carries
        ' its group label.
        x = CShort(Val(CStr((UBound6(locVerbasAux, 1) / 2) + 0.5)))
        ReDim locTotNivelF(CInt(x))
        x2 = 0
        For c = 1 To UBound6(locVerbasAux, 1)
            If c <= x Then
                x2 = x2 + 1
                locTotNivelF(x2).campo1 = locVerbasAux(c).campo1
                locTotNivelF(x2).campo2 = locVerbasAux(c).campo2
                locTotNivelF(x2).campo3 = locVerbasAux(c).campo3
                locTotNivelF(x2).campo4 = locVerbasAux(c).campo4
                locTotNivelF(x2).campo5 = locVerbasAux(c).campo5
                locTotNivelF(x2).campo6 = locVerbasAux(c).campo6
                locTotNivelF(x2).campo15 = locVerbasAux(c).campo15
            End If
        Next c
        x2 = 0
        For c = 1 To UBound6(locVerbasAux, 1)
            If c > x Then
                x2 += 1
                ' Leaving here skips the fund totals.
                If x2 > UBound6(locTotNivelF, 1) Then
                    Exit Sub
                End If
                locTotNivelF(x2).campo7 = locVerbasAux(c).campo1
                locTotNivelF(x2).campo8 = locVerbasAux(c).campo2
                locTotNivelF(x2).campo9 = locVerbasAux(c).campo3
                locTotNivelF(x2).campo10 = locVerbasAux(c).campo4
                locTotNivelF(x2).campo11 = locVerbasAux(c).campo5
                locTotNivelF(x2).campo12 = locVerbasAux(c).campo6
                locTotNivelF(x2).campo30 = locVerbasAux(c).campo15
            End If
        Next c

        '=============================================================================
        '	MONTAGEM DA MATRIZ DE TOTAIS
        '=============================================================================
        For c = 1 To UBound6(glfMtzVerbasTotaisD, 1)
            ' For every item code, each fund's three verba types are checked against total slots 1
            ' to 3 and slot 5; slot 4 is not touched here. Matching is a substring test on the
            ' code padded to four digits, so code 12 becomes 0012 and is counted in any slot whose
            ' cdVerba text contains 0012. Valor is only added to, so each call adds on top of what
            ' it already holds. The counters glfIndFundo, glfIndTipoVerba and glfIndTipo are
            ' declared outside this method, so they keep their final values afterwards.
            For glfIndFundo = 1 To UBound6(glfTotaisFundo, 1)
                For glfIndTipoVerba = 1 To 3
                    For glfIndTipo = 1 To 3
                        If InStr(glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).cdVerba, Format6(glfMtzVerbasTotaisD(c).cdVerba, "0000", 0, 0)) > 0 _
                          Then
                            glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor += glfMtzVerbasTotaisD(c).vlVerba
                        End If
                    Next
                    If InStr(glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).cdVerba, Format6(glfMtzVerbasTotaisD(c).cdVerba, "0000", 0, 0)) > 0 _
                           Then
                        glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor += glfMtzVerbasTotaisD(c).vlVerba
                    End If
                Next
            Next
        Next c
    End Sub

End Class
