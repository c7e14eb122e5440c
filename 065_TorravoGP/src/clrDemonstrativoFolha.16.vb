' Turns the per-verba totals in locVerbasQuebraD into two side-by-side print tables:
' locVerbasQuebraClass for the P, V and D rows, and locTotCargoF for the F rows. Each source verba
' is first expanded into up to three rows in locVerbasConv. Each type is then loaded into the
' shared locVerbasAux buffer, passed to ClassificaArray with its type letter, and read back in
' that order. locVerbasAux is loaded just before each ClassificaArray call and read straight after
' it, so that sequence must be kept. Index 0 of every array built here is left empty, and data
' starts at index 1.
Option Strict Off
Option Explicit On

Imports GP.Dao
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
	Inherits SULibrary.SUControlador

    Private Sub ClassificaArrayVerbaCargoDNovo()
        Dim Ind As Short
        Dim IndAux As Short
        Dim Lim As Short
        Dim LimAux As Short
        Dim TotLinhas As Short
        Dim locVerbasClassificado() As typQualquer
        Dim locVerbasConv() As typQualquer
        ' vTpVerba remembers the last group label written to a column, so a label is printed only
        ' on the first row of its group. Four characters is enough for PROV, VANT, DESC and FORM.
        Dim vTpVerba As New VB6FixedString(4)

        ' locVerbasAux is the class-level buffer reused for each group below. Resetting it to a
        ' single empty slot makes the first appended row land at index 1.
        ReDim locVerbasAux(0)

        ReDim locVerbasConv(0)
        LocNrProv = 0
        LocNrDesc = 0
        Lim = UBound6(locVerbasQuebra, 1)
        Ind = 1
        ' Each source verba can yield up to three rows: its own value, retification 1 and
        ' retification 2. Each row is added only when its amount is positive, so a verba with zero
        ' in all three produces nothing.
        Do While Ind <= Lim
            ' The plain value keeps the verba's own type letter and a blank campo5. The
            ' description is cut to 22 characters for the printed column, and campo6 carries the
            ' complement value.
            If locVerbasQuebraD(Ind).vlVerba > 0 Then
                ReDim Preserve locVerbasConv(UBound6(locVerbasConv, 1) + 1)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo1 = CStr(locVerbasQuebraD(Ind).cdverba)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo2 = locVerbasQuebraD(Ind).tpVerba
                locVerbasConv(UBound6(locVerbasConv, 1)).campo3 = Left(locVerbasQuebraD(Ind).dsVerba, 22)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo4 = locVerbasQuebraD(Ind).vlVerba
                locVerbasConv(UBound6(locVerbasConv, 1)).campo5 = " "
                locVerbasConv(UBound6(locVerbasConv, 1)).campo6 = locVerbasQuebraD(Ind).vlComplementoNr
                locVerbasConv(UBound6(locVerbasConv, 1)).campo15 = locVerbasQuebraD(Ind).tpCalculo
            End If
            ' Retification 1 becomes a D row marked D in campo5, unless the verba is of type F,
            ' which stays F. For example, a P verba with vlRetificacao(1) = 50 yields a D row of
            ' 50 beside its normal P row.
            If locVerbasQuebraD(Ind).vlRetificacao(1) > 0 Then
                ReDim Preserve locVerbasConv(UBound6(locVerbasConv, 1) + 1)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo1 = CStr(locVerbasQuebraD(Ind).cdverba)
                If locVerbasQuebraD(Ind).tpVerba = "F" Then
                    locVerbasConv(UBound6(locVerbasConv, 1)).campo2 = "F"
                Else
                    locVerbasConv(UBound6(locVerbasConv, 1)).campo2 = "D"
                End If
                locVerbasConv(UBound6(locVerbasConv, 1)).campo3 = Left(locVerbasQuebraD(Ind).dsVerba, 22)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo4 = locVerbasQuebraD(Ind).vlRetificacao(1)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo5 = "D"
                locVerbasConv(UBound6(locVerbasConv, 1)).campo6 = locVerbasQuebraD(Ind).vlComplRetificacao(1)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo15 = locVerbasQuebraD(Ind).tpCalculo
            End If
            ' Retification 2 becomes a P row marked C in campo5, again keeping F for F verbas, and
            ' it takes its complement from vlComplRetificacao(2).
            If locVerbasQuebraD(Ind).vlRetificacao(2) > 0 Then
                ReDim Preserve locVerbasConv(UBound6(locVerbasConv, 1) + 1)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo1 = CStr(locVerbasQuebraD(Ind).cdverba)
                If locVerbasQuebraD(Ind).tpVerba = "F" Then
                    locVerbasConv(UBound6(locVerbasConv, 1)).campo2 = "F"
                Else
                    locVerbasConv(UBound6(locVerbasConv, 1)).campo2 = "P"
                End If
                locVerbasConv(UBound6(locVerbasConv, 1)).campo3 = Left(locVerbasQuebraD(Ind).dsVerba, 22)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo4 = locVerbasQuebraD(Ind).vlRetificacao(2)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo5 = "C"
                locVerbasConv(UBound6(locVerbasConv, 1)).campo6 = locVerbasQuebraD(Ind).vlComplRetificacao(2)
                locVerbasConv(UBound6(locVerbasConv, 1)).campo15 = locVerbasQuebraD(Ind).tpCalculo
            End If
            Ind = Ind + 1
        Loop

        ' Rows of type P are gathered under the label PROV. V and D follow the same way below,
        ' which fixes the printed order: PROV, then VANT, then DESC.
        Lim = UBound6(locVerbasConv, 1)
        Ind = 1
        Do While Ind <= Lim
            If locVerbasConv(Ind).campo2 = "P" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasConv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Left(locVerbasConv(Ind).campo3, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasConv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasConv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasConv(Ind).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasConv(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

        ' ClassificaArray receives the letter of the group now held in locVerbasAux. The group is
        ' then copied back out of locVerbasAux, so the reload, the call and the copy must stay in
        ' this order.
        ClassificaArray("P")

        ' locVerbasClassificado collects the three groups end to end, starting at index 1. It is
        ' reset only here, so the V and D groups are appended after the P rows.
        ReDim locVerbasClassificado(0)
        Lim = UBound6(locVerbasAux, 1)
        Ind = 1
        Do While Ind <= Lim
            ReDim Preserve locVerbasClassificado(UBound6(locVerbasClassificado, 1) + 1)

            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo1 = locVerbasAux(Ind).campo1
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo2 = "PROV"
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo3 = Left(locVerbasAux(Ind).campo3, 22)
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo4 = locVerbasAux(Ind).campo4
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo5 = locVerbasAux(Ind).campo5
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo6 = locVerbasAux(Ind).campo6
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo15 = locVerbasAux(Ind).campo15
            Ind = Ind + 1
        Loop

        ' The buffer is cleared before each group so the previous group's rows are not copied a
        ' second time.
        ReDim locVerbasAux(0)
        Lim = UBound6(locVerbasConv, 1)
        Ind = 1
        Do While Ind <= Lim
            ' Only the plain value of a V verba can reach this group, because retification rows
            ' are always typed F, D or P.
            If locVerbasConv(Ind).campo2 = "V" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasConv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Left(locVerbasConv(Ind).campo3, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasConv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasConv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasConv(Ind).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasConv(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

        ClassificaArray("V")

        Lim = UBound6(locVerbasAux, 1)
        Ind = 1
        Do While Ind <= Lim
            ReDim Preserve locVerbasClassificado(UBound6(locVerbasClassificado, 1) + 1)

            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo1 = locVerbasAux(Ind).campo1
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo2 = "VANT"
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo3 = Left(locVerbasAux(Ind).campo3, 22)
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo4 = locVerbasAux(Ind).campo4
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo5 = locVerbasAux(Ind).campo5
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo6 = locVerbasAux(Ind).campo6
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo15 = locVerbasAux(Ind).campo15
            Ind = Ind + 1
        Loop

        ReDim locVerbasAux(0)
        Lim = UBound6(locVerbasConv, 1)
        Ind = 1
        Do While Ind <= Lim
            If locVerbasConv(Ind).campo2 = "D" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasConv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Left(locVerbasConv(Ind).campo3, 22)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasConv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasConv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasConv(Ind).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasConv(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

        ClassificaArray("D")

        Lim = UBound6(locVerbasAux, 1)
        Ind = 1
        Do While Ind <= Lim
            ReDim Preserve locVerbasClassificado(UBound6(locVerbasClassificado, 1) + 1)

            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo1 = locVerbasAux(Ind).campo1
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo2 = "DESC"
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo3 = Left(locVerbasAux(Ind).campo3, 22)
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo4 = locVerbasAux(Ind).campo4
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo5 = locVerbasAux(Ind).campo5
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo6 = locVerbasAux(Ind).campo6
            locVerbasClassificado(UBound6(locVerbasClassificado, 1)).campo15 = locVerbasAux(Ind).campo15
            Ind = Ind + 1
        Loop


        ' This step decides how many rows go into the left column, stored in TotLinhas. With
        ' chkLado checked, PROV and VANT rows go left and DESC rows go right, and the array is
        ' sized from the larger of the two counts. Otherwise the combined list is cut in half.
        Lim = UBound6(locVerbasClassificado, 1)
        LocProv = 0
        LocDesc = 0
        If chkLado.Value = 1 Then
            Ind = 1
            Do While Ind <= Lim
                If locVerbasClassificado(Ind).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
                Ind = Ind + 1
            Loop
            If LocDesc > LocProv Then
                TotLinhas = LocDesc
            Else
                TotLinhas = LocProv
            End If
            ' After the array is sized, TotLinhas becomes the count of non-DESC rows, so every
            ' PROV and VANT row lands on the left and the DESC rows start the right column. For
            ' example, 5 provento rows and 3 desconto rows fill left rows 1 to 5 and right rows 1
            ' to 3.
            ReDim locVerbasQuebraClass(Val(CStr((TotLinhas * 2 / 2) + 0.5)))
            TotLinhas = LocProv
        Else
            ' This is half the row count, rounded up for odd counts. For example, 7 rows give 3.5
            ' + 0.5 = 4, so 4 rows go left and 3 go right.
            TotLinhas = CShort(Val(CStr(((UBound6(locVerbasClassificado, 1) / 2) + 0.5))))
            ReDim locVerbasQuebraClass(TotLinhas)
        End If


        ' The left column fills campo1 to campo6 and campo15 of successive locVerbasQuebraClass
        ' rows from index 1. IndAux starts at the default Short value of 0.
        LimAux = UBound6(locVerbasClassificado, 1)
        Ind = 1
        Do While Ind <= LimAux
            If Ind <= TotLinhas Then
                IndAux = IndAux + 1
                locVerbasQuebraClass(IndAux).campo1 = locVerbasClassificado(Ind).campo1
                ' The label is written only when it differs from the previous row's label. It
                ' therefore appears once at the top of each group, and later rows of that group
                ' leave campo2 unset.
                If vTpVerba.Value <> locVerbasClassificado(Ind).campo2 Then
                    locVerbasQuebraClass(IndAux).campo2 = locVerbasClassificado(Ind).campo2
                    vTpVerba.Value = locVerbasClassificado(Ind).campo2
                End If
                locVerbasQuebraClass(IndAux).campo3 = locVerbasClassificado(Ind).campo3
                locVerbasQuebraClass(IndAux).campo4 = locVerbasClassificado(Ind).campo4
                locVerbasQuebraClass(IndAux).campo5 = locVerbasClassificado(Ind).campo5
                locVerbasQuebraClass(IndAux).campo6 = locVerbasClassificado(Ind).campo6
                locVerbasQuebraClass(IndAux).campo15 = locVerbasClassificado(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

        ' The right column restarts at row 1 and clears vTpVerba, so its first row always carries
        ' a label. Its fields are campo7 to campo12, with campo30 for the calculation type.
        IndAux = 0
        vTpVerba.Value = ""
        For Ind = 1 To UBound6(locVerbasClassificado, 1)
            If Ind > TotLinhas Then
                IndAux = IndAux + 1
                ' If the right column would run past the array's upper bound, the whole method
                ' returns, and the F rows below are not built on that call.
                If IndAux > UBound6(locVerbasQuebraClass, 1) Then
                    Exit Sub
                End If
                locVerbasQuebraClass(IndAux).campo7 = locVerbasClassificado(Ind).campo1
                If vTpVerba.Value <> locVerbasClassificado(Ind).campo2 Then
                    locVerbasQuebraClass(IndAux).campo8 = locVerbasClassificado(Ind).campo2
                    vTpVerba.Value = locVerbasClassificado(Ind).campo2
                End If
                locVerbasQuebraClass(IndAux).campo9 = locVerbasClassificado(Ind).campo3
                locVerbasQuebraClass(IndAux).campo10 = locVerbasClassificado(Ind).campo4
                locVerbasQuebraClass(IndAux).campo11 = locVerbasClassificado(Ind).campo5
                locVerbasQuebraClass(IndAux).campo12 = locVerbasClassificado(Ind).campo6
                locVerbasQuebraClass(IndAux).campo30 = locVerbasClassificado(Ind).campo15
            End If
        Next Ind

        ' F rows never enter locVerbasClassificado. They are gathered here separately under the
        ' label FORM, only for locTotCargoF.
        ReDim locVerbasAux(0)
        Lim = UBound6(locVerbasConv, 1)
        Ind = 1
        Do While Ind <= Lim
            ' campo2 in locVerbasConv is a single letter, so checking its first character matches
            ' exactly the F rows from any of the three branches above.
            If Mid(locVerbasConv(Ind).campo2, 1, 1) = "F" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = locVerbasConv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                ' The description is not cut again here because it was already limited to 22
                ' characters when locVerbasConv was built.
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = locVerbasConv(Ind).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = locVerbasConv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = locVerbasConv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = locVerbasConv(Ind).campo6
                locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = locVerbasConv(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

        ClassificaArray("F")

        ' This uses the same round-up half split as the unchecked case above, but it applies to F
        ' rows whatever chkLado says. For example, 5 F rows give 3 on the left and 2 on the right.
        TotLinhas = CShort(Val(CStr(((UBound6(locVerbasAux, 1) / 2) + 0.5))))
        ' locTotCargoF is rebuilt from scratch on every call that gets this far.
        ReDim locTotCargoF(TotLinhas)

        IndAux = 0
        LimAux = UBound6(locVerbasAux, 1)
        Ind = 1
        Do While Ind <= LimAux
            If Ind <= TotLinhas Then
                IndAux = IndAux + 1
                locTotCargoF(IndAux).campo1 = locVerbasAux(Ind).campo1
                ' Unlike locVerbasQuebraClass, every F row carries its FORM label, and it does so
                ' in both columns.
                locTotCargoF(IndAux).campo2 = locVerbasAux(Ind).campo2
                locTotCargoF(IndAux).campo3 = locVerbasAux(Ind).campo3
                locTotCargoF(IndAux).campo4 = locVerbasAux(Ind).campo4
                locTotCargoF(IndAux).campo5 = locVerbasAux(Ind).campo5
                locTotCargoF(IndAux).campo6 = locVerbasAux(Ind).campo6
                locTotCargoF(IndAux).campo15 = locVerbasAux(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

        IndAux = 0

        LimAux = UBound6(locVerbasAux, 1)
        Ind = 1
        Do While Ind <= LimAux
            If Ind > TotLinhas Then
                IndAux = IndAux + 1
                ' An overflow here only leaves the loop. Since nothing follows, the result is the
                ' same as returning.
                If IndAux > UBound6(locTotCargoF, 1) Then
                    Exit Do
                End If
                locTotCargoF(IndAux).campo7 = locVerbasAux(Ind).campo1
                locTotCargoF(IndAux).campo8 = locVerbasAux(Ind).campo2
                locTotCargoF(IndAux).campo9 = locVerbasAux(Ind).campo3
                locTotCargoF(IndAux).campo10 = locVerbasAux(Ind).campo4
                locTotCargoF(IndAux).campo11 = locVerbasAux(Ind).campo5
                locTotCargoF(IndAux).campo12 = locVerbasAux(Ind).campo6
                locTotCargoF(IndAux).campo30 = locVerbasAux(Ind).campo15
            End If
            Ind = Ind + 1
        Loop

    End Sub
End Class
