' Builds the two-column layout of payroll entries for the normal payroll statement from the
' per-entry values in locVerbasQuebraA. ClassificaArrayVerbaCargoANovo turns each entry into up to
' three rows: its value and two rectification values. It groups those rows as P, V and D, in that
' order, running ClassificaArray on each group through the shared locVerbasAux buffer. It then
' splits the result into left fields (campo1 to campo6, campo15) and right fields (campo7 to
' campo12, campo30) of locVerbasQuebraClass. The chkLado check box picks the split, and a second
' pass halves the F rows in the same way into locTotCargoF.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.Utils2
Imports SUControls
Imports VBLibrary
Imports GP.ModeloDAO
Imports GP.ModeloDominio
Imports GP.ModeloDominio.Calculos
Imports GP.Core
Imports GP.CrossCutting.DependencyInjection
Imports GARMETIX.GP.ModelosDominio.ModelosDominio.fichaFinanceira
Imports GP.Extensoes
Imports GARMETIX.GP.ModelosDominio.ModelosDominio.baseLegal
Imports GARMETIX.GP.ModelosDominio.ModelosDominio.historico
Imports GP.AppContext

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador

#Region "Variaveis Gerais"
    ''' <summary>
    ''' When its Value is 1, ClassificaArrayVerbaCargoANovo puts the PROV and VANT rows in the left
    ''' column and the DESC rows in the right one; any other value splits the combined list in half
    ''' by position.
    ''' </summary>
    Public WithEvents chkLado As ISUCheckBox
#End Region

    ''' <summary>
    ''' Reads locVerbasQuebraA and writes locVerbasQuebraClass, locTotCargoF, LocProv and LocDesc,
    ''' reusing locVerbasAux as scratch for each group and leaving it holding the F rows. Every
    ''' array is used from index 1, so an array redimensioned to 0 counts as empty and UBound6 of it
    ''' gives 0.
    ''' </summary>
    Private Sub ClassificaArrayVerbaCargoANovo()
        'Usada na folha normal
        ' Passa para vetor auxiliar
        ReDim locVerbasAux(0)

        ' LaVerbas holds every expanded row in source order; LaVerbas2 holds only the grouped rows
        ' that feed the main layout.
        Dim LaVerbas() As typQualquer
        Dim LaVerbas2() As typQualquer
        ReDim LaVerbas(0)
        LocNrProv = 0
        LocNrDesc = 0
        ' LocNrTemp starts at 0 and counts the slots written so far in the column being filled.
        Dim LocNrTemp As Short
        Dim LocVLin As Short
        Dim i As Short
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraA, 1)
            ' Plain value row: campo2 keeps the entry's own type and campo5 is a blank marker, so
            ' this row reaches the main layout only if that type is P, V or D.
            If locVerbasQuebraA(i).vlVerba > 0 Then

                ReDim Preserve LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1) + 1)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo1 = locVerbasQuebraA(i).cdverba
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo2 = locVerbasQuebraA(i).tpVerba
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo3 = Left(locVerbasQuebraA(i).dsVerba, 22)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo4 = locVerbasQuebraA(i).vlVerba
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo5 = " "
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo6 = locVerbasQuebraA(i).vlComplementoNr
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo15 = locVerbasQuebraA(i).tpCalculo

            End If

            ' The first rectification value becomes a separate row marked D in campo5 and is
            ' treated as a D row unless the entry is type F. Example: a type P entry with vlVerba
            ' 100 and vlRetificacao(1) 20 yields a P row of 100 and a D row of 20.
            If locVerbasQuebraA(i).vlRetificacao(1) > 0 Then

                ReDim Preserve LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1) + 1)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo1 = locVerbasQuebraA(i).cdverba
                If locVerbasQuebraA(i).tpVerba = "F" Then
                    LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo2 = "F"
                Else
                    LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo2 = "D"
                End If
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo3 = Left(locVerbasQuebraA(i).dsVerba, 22)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo4 = locVerbasQuebraA(i).vlRetificacao(1)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo5 = "D"
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo6 = locVerbasQuebraA(i).vlComplRetificacao(1)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo15 = locVerbasQuebraA(i).tpCalculo

            End If

            ' The second rectification value becomes a row marked C in campo5 and counts as a P
            ' row unless the entry is type F, so one entry can give up to three rows.
            If locVerbasQuebraA(i).vlRetificacao(2) > 0 Then
                ReDim Preserve LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1) + 1)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo1 = locVerbasQuebraA(i).cdverba
                If locVerbasQuebraA(i).tpVerba = "F" Then
                    LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo2 = "F"
                Else
                    LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo2 = "P"
                End If
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo3 = Left(locVerbasQuebraA(i).dsVerba, 22)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo4 = locVerbasQuebraA(i).vlRetificacao(2)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo5 = "C"
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo6 = locVerbasQuebraA(i).vlComplRetificacao(2)
                LaVerbas(VB6ArrayMethods.UBound6(LaVerbas, 1)).campo15 = locVerbasQuebraA(i).tpCalculo
            End If

        Next
        ' Gathers the P rows under the label PROV. ClassificaArray runs on locVerbasAux after it
        ' is filled and before it is read back, so whatever order it leaves there is the order
        ' kept in LaVerbas2.
        For i = 1 To VB6ArrayMethods.UBound6(LaVerbas, 1)
            If LaVerbas(i).campo2 = "P" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Left(LaVerbas(i).campo3, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = LaVerbas(i).campo15
            End If
        Next
        ClassificaArray("P")
        ' LaVerbas2 is built group by group, so its order is PROV rows, then VANT, then DESC; rows
        ' of type F or any other type are left out of it.
        ReDim LaVerbas2(0)
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1) + 1)
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo1 = locVerbasAux(i).campo1
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo2 = "PROV"
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo4 = locVerbasAux(i).campo4
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo5 = locVerbasAux(i).campo5
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo6 = locVerbasAux(i).campo6
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo15 = locVerbasAux(i).campo15
        Next

        ' Same gathering for V rows under VANT; locVerbasAux is cleared first so the groups do not
        ' mix.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(LaVerbas, 1)
            If LaVerbas(i).campo2 = "V" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Left(LaVerbas(i).campo3, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = LaVerbas(i).campo15
            End If
        Next
        ClassificaArray("V")
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1) + 1)
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo1 = locVerbasAux(i).campo1
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo2 = "VANT"
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo4 = locVerbasAux(i).campo4
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo5 = locVerbasAux(i).campo5
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo6 = locVerbasAux(i).campo6
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo15 = locVerbasAux(i).campo15
        Next

        ' Same for D rows under DESC; these always end LaVerbas2, which the chkLado layout relies
        ' on when it sends everything past the provento count to the right.
        ReDim locVerbasAux(0)
        For i = 1 To VB6ArrayMethods.UBound6(LaVerbas, 1)
            If LaVerbas(i).campo2 = "D" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = Left(LaVerbas(i).campo3, 22)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = LaVerbas(i).campo15
            End If
        Next
        ClassificaArray("D")
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1) + 1)
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo1 = locVerbasAux(i).campo1
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo2 = "DESC"
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo3 = Left(locVerbasAux(i).campo3, 22)
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo4 = locVerbasAux(i).campo4
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo5 = locVerbasAux(i).campo5
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo6 = locVerbasAux(i).campo6
            LaVerbas2(VB6ArrayMethods.UBound6(LaVerbas2, 1)).campo15 = locVerbasAux(i).campo15
        Next
        ' LaTipo remembers the label of the last row written into a column. A group label is
        ' therefore written only on the first row of its group, and the later rows of that group
        ' keep campo2 (or campo8) unset.
        Dim LaTipo As VB6FixedString
        LaTipo = New VB6FixedString(4)
        ' These counters are filled only in the chkLado layout; otherwise they stay 0 after this
        ' method.
        LocProv = 0
        LocDesc = 0

        ' Separate-columns layout: counts DESC rows against all others and sizes the array for the
        ' longer column. LocVLin is then set to the provento count, so every PROV and VANT row
        ' goes left and every DESC row goes right. Example: 5 non-DESC rows and 3 DESC rows give
        ' left rows 1 to 5 and right slots 1 to 3.
        If chkLado.Value = 1 Then
            For i = 1 To VB6ArrayMethods.UBound6(LaVerbas2, 1)

                If LaVerbas2(i).campo2 = "DESC" Then
                    LocDesc = LocDesc + 1
                Else
                    LocProv = LocProv + 1
                End If
            Next

            If LocDesc > LocProv Then
                LocVLin = LocDesc
            Else
                LocVLin = LocProv
            End If
            ' LocVLin * 2 / 2 equals LocVLin, and adding 0.5 leaves a fraction. Val reads only a
            ' period as decimal point, so the bound built through CStr depends on the current
            ' culture's decimal separator.
            ReDim locVerbasQuebraClass(Val(CStr(LocVLin * 2 / 2 + 0.5)))
            LocVLin = LocProv
        Else
            ' Halving layout: the first half of LaVerbas2, rounded up for odd counts, goes left.
            ' Example: 7 rows give 7 / 2 + 0.5 = 4, so rows 1 to 4 fill the left fields and rows 5
            ' to 7 fill the right fields of slots 1 to 3.
            LocVLin = Val(CStr(VB6ArrayMethods.UBound6(LaVerbas2, 1) / 2 + 0.5))
            ReDim locVerbasQuebraClass(LocVLin)
        End If
        ' Left column: row i lands in slot i, since LocNrTemp advances once for each i up to
        ' LocVLin.
        For i = 1 To VB6ArrayMethods.UBound6(LaVerbas2, 1)
            If i <= LocVLin Then
                LocNrTemp = LocNrTemp + 1
                locVerbasQuebraClass(LocNrTemp).campo1 = LaVerbas2(i).campo1
                If LaTipo.Value <> LaVerbas2(i).campo2 Then
                    locVerbasQuebraClass(LocNrTemp).campo2 = LaVerbas2(i).campo2
                    LaTipo.Value = LaVerbas2(i).campo2
                End If
                locVerbasQuebraClass(LocNrTemp).campo3 = LaVerbas2(i).campo3
                locVerbasQuebraClass(LocNrTemp).campo4 = LaVerbas2(i).campo4
                locVerbasQuebraClass(LocNrTemp).campo5 = LaVerbas2(i).campo5
                locVerbasQuebraClass(LocNrTemp).campo6 = LaVerbas2(i).campo6
                locVerbasQuebraClass(LocNrTemp).campo15 = LaVerbas2(i).campo15
            End If
        Next
        ' Counter and label are reset so the right column starts at slot 1 and its first group
        ' gets its label in campo8.
        LocNrTemp = 0
        LaTipo.Value = ""

        For i = 1 To VB6ArrayMethods.UBound6(LaVerbas2, 1)
            If i > LocVLin Then
                LocNrTemp = LocNrTemp + 1
                ' If the right column needs more slots than the array has, control jumps to Lita
                ' at the end of the method, so locTotCargoF is not rebuilt in that call.
                If LocNrTemp > VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1) Then GoTo Lita
                locVerbasQuebraClass(LocNrTemp).campo7 = LaVerbas2(i).campo1
                If LaTipo.Value <> LaVerbas2(i).campo2 Then
                    locVerbasQuebraClass(LocNrTemp).campo8 = LaVerbas2(i).campo2
                    LaTipo.Value = LaVerbas2(i).campo2
                End If
                locVerbasQuebraClass(LocNrTemp).campo9 = LaVerbas2(i).campo3
                locVerbasQuebraClass(LocNrTemp).campo10 = LaVerbas2(i).campo4
                locVerbasQuebraClass(LocNrTemp).campo11 = LaVerbas2(i).campo5
                locVerbasQuebraClass(LocNrTemp).campo12 = LaVerbas2(i).campo6
                locVerbasQuebraClass(LocNrTemp).campo30 = LaVerbas2(i).campo15
            End If
        Next
        'FIM CLASSIFICACAO NOVA

        '*******************************

        ' inicio classificacao despesa de pessoal


        ReDim locVerbasAux(0)

        ' Personnel expense part: picks rows whose type starts with F, including the rectification
        ' rows of F entries, and labels every one of them FORM rather than only the first.
        For i = 1 To VB6ArrayMethods.UBound6(LaVerbas, 1)
            If Mid(LaVerbas(i).campo2, 1, 1) = "F" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = LaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = LaVerbas(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = LaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = LaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = LaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = LaVerbas(i).campo15
            End If
        Next
        ClassificaArray("F")
        ' Halves the F rows the same way as the main layout: with 5 rows, 5 / 2 + 0.5 = 3, so rows
        ' 1 to 3 go left and rows 4 and 5 go right.
        LocVLin = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))

        ' locTotCargoF is redimensioned without Preserve, so its earlier contents are dropped on
        ' each call that gets this far.
        ReDim locTotCargoF(LocVLin)
        LocNrTemp = 0

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i <= LocVLin Then
                LocNrTemp = LocNrTemp + 1
                locTotCargoF(LocNrTemp).campo1 = locVerbasAux(i).campo1
                locTotCargoF(LocNrTemp).campo2 = locVerbasAux(i).campo2
                locTotCargoF(LocNrTemp).campo3 = locVerbasAux(i).campo3
                locTotCargoF(LocNrTemp).campo4 = locVerbasAux(i).campo4
                locTotCargoF(LocNrTemp).campo5 = locVerbasAux(i).campo5
                locTotCargoF(LocNrTemp).campo6 = locVerbasAux(i).campo6
                locTotCargoF(LocNrTemp).campo15 = locVerbasAux(i).campo15
            End If
        Next

        LocNrTemp = 0
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If i > LocVLin Then
                LocNrTemp = LocNrTemp + 1
                ' Unlike the main layout, an overflow here only ends this loop.
                If LocNrTemp > VB6ArrayMethods.UBound6(locTotCargoF, 1) Then Exit For

                locTotCargoF(LocNrTemp).campo7 = locVerbasAux(i).campo1
                locTotCargoF(LocNrTemp).campo8 = locVerbasAux(i).campo2
                locTotCargoF(LocNrTemp).campo9 = locVerbasAux(i).campo3
                locTotCargoF(LocNrTemp).campo10 = locVerbasAux(i).campo4
                locTotCargoF(LocNrTemp).campo11 = locVerbasAux(i).campo5
                locTotCargoF(LocNrTemp).campo12 = locVerbasAux(i).campo6
                locTotCargoF(LocNrTemp).campo30 = locVerbasAux(i).campo15
            End If
        Next

' Reached either after the F layout is built or directly from the overflow jump in the
' right-column loop of the main layout.
Lita:
    End Sub

End Class
