' Builds the two-column verba layout for the council-member cargo section of the pay statement
' from the class-level LocVerbasQuebraCT entries. Each entry is expanded into up to three rows in
' a local list, and those rows are split by type into provento, vantagem and desconto groups. Each
' group is staged in the shared locVerbasAux, passed to ClassificaArray with its type letter, and
' then read back in that order. The combined list is laid out side by side in
' locVerbasQuebraClass. Rows of type F are handled separately and laid out in two columns in
' locTotCargoF.
Imports GP
Imports GP.Extensoes
Imports GP.Dominio
Imports GP.DAO
Imports SUGeral
Imports GP.Voltar
Imports GP.EntradasGP
Imports GP.Calculo
Imports GP.Global
Imports MSGBOX
Imports GP.ImportaDespesaOrcamento
Imports GP.Toast
Imports SystemException
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Writes locVerbasQuebraClass, locTotCargoF, LocProv and LocDesc. It also replaces
    ''' locVerbasAux, so anything left there by an earlier ClassificaArray call is lost. All arrays
    ''' are used from index 1, and slot 0 is an unused placeholder.
    ''' </summary>
    Private Sub ClassificaArrayVerbaCargoConselTutelarNovo()
        Dim i As Short
        Dim j As Short
        Dim normais() As typQualquer
        Dim limite As Short
        Dim locVerbas() As typQualquer
        ' Both lists start with only the placeholder slot, so UBound6 = 0 means empty and each
        ' append grows the array by one.
        ReDim locVerbasAux(0)
        ReDim normais(0)
        ' These counters are only reset here. The counts this method produces go into LocProv and
        ' LocDesc further down.
        LocNrProv = 0
        LocNrDesc = 0
        ' When locVerbasQuebraA is Nothing, nothing beyond these resets happens, and
        ' locVerbasQuebraClass and locTotCargoF keep their previous contents.
        If Not locVerbasQuebraA Is Nothing Then
            ' The loop bound comes from locVerbasQuebraA, but each entry is read from
            ' LocVerbasQuebraCT at the same index.
            For i = 1 To UBound6(locVerbasQuebraA, 1)

                ' A positive regular value becomes a row that keeps the entry's own type, with a
                ' blank campo5 marker. Descriptions are cut to 22 characters here and again
                ' wherever rows are copied.
                If LocVerbasQuebraCT(i).vlVerba > 0 Then
                    ReDim Preserve normais(UBound6(normais, 1) + 1)
                    normais(UBound6(normais, 1)).campo1 = CStr(LocVerbasQuebraCT(i).cdverba)
                    normais(UBound6(normais, 1)).campo2 = LocVerbasQuebraCT(i).tpVerba
                    normais(UBound6(normais, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasQuebraCT(i).dsVerba, 22)
                    normais(UBound6(normais, 1)).campo4 = LocVerbasQuebraCT(i).vlVerba
                    normais(UBound6(normais, 1)).campo5 = " "
                    normais(UBound6(normais, 1)).campo6 = LocVerbasQuebraCT(i).vlComplementoNr
                    normais(UBound6(normais, 1)).campo15 = LocVerbasQuebraCT(i).tpCalculo
                End If

                ' The first retification amount becomes an extra row of type D (or F if the entry
                ' is F), marked "D" in campo5. One entry can therefore produce up to three rows.
                If LocVerbasQuebraCT(i).vlRetificacao(1) > 0 Then
                    ReDim Preserve normais(UBound6(normais, 1) + 1)
                    normais(UBound6(normais, 1)).campo1 = CStr(LocVerbasQuebraCT(i).cdverba)

                    If LocVerbasQuebraCT(i).tpVerba = "F" Then
                        normais(UBound6(normais, 1)).campo2 = "F"
                    Else
                        normais(UBound6(normais, 1)).campo2 = "D"
                    End If

                    normais(UBound6(normais, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasQuebraCT(i).dsVerba, 22)
                    normais(UBound6(normais, 1)).campo4 = LocVerbasQuebraCT(i).vlRetificacao(1)
                    normais(UBound6(normais, 1)).campo5 = "D"
                    normais(UBound6(normais, 1)).campo6 = LocVerbasQuebraCT(i).vlComplRetificacao(1)
                    normais(UBound6(normais, 1)).campo15 = LocVerbasQuebraCT(i).tpCalculo
                End If

                ' The second retification amount becomes a row of type P (or F), marked "C" in
                ' campo5.
                If LocVerbasQuebraCT(i).vlRetificacao(2) > 0 Then
                    ReDim Preserve normais(UBound6(normais, 1) + 1)
                    normais(UBound6(normais, 1)).campo1 = CStr(LocVerbasQuebraCT(i).cdverba)

                    If LocVerbasQuebraCT(i).tpVerba = "F" Then
                        normais(UBound6(normais, 1)).campo2 = "F"
                    Else
                        normais(UBound6(normais, 1)).campo2 = "P"
                    End If

                    normais(UBound6(normais, 1)).campo3 = Microsoft.VisualBasic.Left(LocVerbasQuebraCT(i).dsVerba, 22)
                    normais(UBound6(normais, 1)).campo4 = LocVerbasQuebraCT(i).vlRetificacao(2)
                    normais(UBound6(normais, 1)).campo5 = "C"
                    normais(UBound6(normais, 1)).campo6 = LocVerbasQuebraCT(i).vlComplRetificacao(2)
                    normais(UBound6(normais, 1)).campo15 = LocVerbasQuebraCT(i).tpCalculo
                End If
            Next

            ' Only rows of type P, V and D reach the printed columns. Rows of other types,
            ' including F, are left out of locVerbas.
            For i = 1 To UBound6(normais, 1)
                If normais(i).campo2 = "P" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = normais(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Microsoft.VisualBasic.Left(normais(i).campo3, 22)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = normais(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = normais(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = normais(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = normais(i).campo15
                End If
            Next

            ' ClassificaArray is called only after locVerbasAux has been filled, and the result is
            ' copied out of locVerbasAux afterwards, so these two steps must stay in this order.
            Call ClassificaArray("P")
            ' locVerbas collects the groups in a fixed order, PROV then VANT then DESC. The column
            ' split below depends on that order.
            ReDim locVerbas(0)
            For i = 1 To UBound6(locVerbasAux, 1)
                ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
                locVerbas(UBound6(locVerbas, 1)).campo1 = locVerbasAux(i).campo1
                locVerbas(UBound6(locVerbas, 1)).campo2 = "PROV"
                locVerbas(UBound6(locVerbas, 1)).campo3 = Microsoft.VisualBasic.Left(locVerbasAux(i).campo3, 22)
                locVerbas(UBound6(locVerbas, 1)).campo4 = locVerbasAux(i).campo4
                locVerbas(UBound6(locVerbas, 1)).campo5 = locVerbasAux(i).campo5
                locVerbas(UBound6(locVerbas, 1)).campo6 = locVerbasAux(i).campo6
                locVerbas(UBound6(locVerbas, 1)).campo15 = locVerbasAux(i).campo15
            Next

            ' locVerbasAux is cleared before each group so that rows from the previous group are
            ' not classified again or copied twice.
            ReDim locVerbasAux(0)

            For i = 1 To UBound6(normais, 1)
                If normais(i).campo2 = "V" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = normais(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Microsoft.VisualBasic.Left(normais(i).campo3, 22)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = normais(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = normais(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = normais(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = normais(i).campo15
                End If
            Next

            Call ClassificaArray("V")
            For i = 1 To UBound6(locVerbasAux, 1)
                ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
                locVerbas(UBound6(locVerbas, 1)).campo1 = locVerbasAux(i).campo1
                locVerbas(UBound6(locVerbas, 1)).campo2 = "VANT"
                locVerbas(UBound6(locVerbas, 1)).campo3 = Microsoft.VisualBasic.Left(locVerbasAux(i).campo3, 22)
                locVerbas(UBound6(locVerbas, 1)).campo4 = locVerbasAux(i).campo4
                locVerbas(UBound6(locVerbas, 1)).campo5 = locVerbasAux(i).campo5
                locVerbas(UBound6(locVerbas, 1)).campo6 = locVerbasAux(i).campo6
                locVerbas(UBound6(locVerbas, 1)).campo15 = locVerbasAux(i).campo15
            Next

            ReDim locVerbasAux(0)
            For i = 1 To UBound6(normais, 1)
                If normais(i).campo2 = "D" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = normais(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = Microsoft.VisualBasic.Left(normais(i).campo3, 22)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = normais(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = normais(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = normais(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = normais(i).campo15

                End If
            Next

            Call ClassificaArray("D")
            For i = 1 To UBound6(locVerbasAux, 1)
                ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
                locVerbas(UBound6(locVerbas, 1)).campo1 = locVerbasAux(i).campo1
                locVerbas(UBound6(locVerbas, 1)).campo2 = "DESC"
                locVerbas(UBound6(locVerbas, 1)).campo3 = Microsoft.VisualBasic.Left(locVerbasAux(i).campo3, 22)
                locVerbas(UBound6(locVerbas, 1)).campo4 = locVerbasAux(i).campo4
                locVerbas(UBound6(locVerbas, 1)).campo5 = locVerbasAux(i).campo5
                locVerbas(UBound6(locVerbas, 1)).campo6 = locVerbasAux(i).campo6
                locVerbas(UBound6(locVerbas, 1)).campo15 = locVerbasAux(i).campo15
            Next

            ' Holds the label of the last group written to a column. A label is written into
            ' campo2 or campo8 only on the first row of each group, so the header appears once per
            ' group.
            Dim FormerLetter As New VB6FixedString(4)

            ' LocProv and LocDesc are reset here and counted only when chkLado is 1. On the other
            ' branch they stay at 0.
            LocProv = 0
            LocDesc = 0

            ' When chkLado is 1, the left column holds every non-DESC row and the right column
            ' holds the DESC rows. Otherwise the combined list is cut in half.
            If chkLado.Value = 1 Then

                For i = 1 To UBound6(locVerbas, 1)
                    If locVerbas(i).campo2 = "DESC" Then
                        LocDesc = LocDesc + 1
                    Else
                        LocProv = LocProv + 1
                    End If

                Next

                ' The array is sized from the larger of the two counts, so both sides can fit in
                ' the same number of lines.
                If LocDesc > LocProv Then
                    limite = LocDesc
                Else
                    limite = LocProv
                End If
                ReDim locVerbasQuebraClass(Val(limite * 2 / 2 + 0.5))
                ' Setting limite to LocProv puts exactly the PROV and VANT rows on the left,
                ' because they come before DESC in locVerbas.
                limite = LocProv
            Else

                limite = Val(UBound6(locVerbas, 1) / 2 + 0.5)
                ReDim locVerbasQuebraClass(limite)
            End If

            ' j is a Short local, so it starts at 0. The left side fills campo1 to campo6 and
            ' campo15 of line j.
            For i = 1 To UBound6(locVerbas, 1)
                If i <= limite Then
                    j = j + 1
                    locVerbasQuebraClass(j).campo1 = locVerbas(i).campo1
                    ' The label is written only when the group changes, so later rows in the same
                    ' group keep an empty campo2.
                    If FormerLetter.Value <> locVerbas(i).campo2 Then
                        locVerbasQuebraClass(j).campo2 = locVerbas(i).campo2
                        FormerLetter.Value = locVerbas(i).campo2
                    End If
                    locVerbasQuebraClass(j).campo3 = locVerbas(i).campo3
                    locVerbasQuebraClass(j).campo4 = locVerbas(i).campo4
                    locVerbasQuebraClass(j).campo5 = locVerbas(i).campo5
                    locVerbasQuebraClass(j).campo6 = locVerbas(i).campo6
                    locVerbasQuebraClass(j).campo15 = locVerbas(i).campo15
                End If
            Next


            j = 0
            FormerLetter.Value = ""

            ' Rows after limite fill the right side of the same lines, using campo7 to campo12 and
            ' campo30.
            For i = 1 To UBound6(locVerbas, 1)
                If i > limite Then
                    j = j + 1
                    If j > UBound6(locVerbasQuebraClass, 1) Then
                        Exit Sub
                    End If
                    locVerbasQuebraClass(j).campo7 = locVerbas(i).campo1
                    If FormerLetter.Value <> locVerbas(i).campo2 Then
                        locVerbasQuebraClass(j).campo8 = locVerbas(i).campo2
                        FormerLetter.Value = locVerbas(i).campo2
                    End If
                    locVerbasQuebraClass(j).campo9 = locVerbas(i).campo3
                    locVerbasQuebraClass(j).campo10 = locVerbas(i).campo4
                    locVerbasQuebraClass(j).campo11 = locVerbas(i).campo5
                    locVerbasQuebraClass(j).campo12 = locVerbas(i).campo6
                    locVerbasQuebraClass(j).campo30 = locVerbas(i).campo15
                End If
            Next

            ' The F rows are taken from the full local list, not from locVerbas, so they are laid
            ' out independently of the chkLado choice.
            ReDim locVerbasAux(0)

            For i = 1 To UBound6(normais, 1)
                ' Only the first character of the type is tested. This matches both the original F
                ' rows and the F retification rows.
                If Microsoft.VisualBasic.Mid(normais(i).campo2, 1, 1) = "F" Then
                    ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = normais(i).campo1
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = normais(i).campo3
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = normais(i).campo4
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = normais(i).campo5
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = normais(i).campo6
                    locVerbasAux(UBound6(locVerbasAux, 1)).campo15 = normais(i).campo15

                End If
            Next

            ' Staging in locVerbasAux before ClassificaArray follows the same pattern as the three
            ' groups above, here with the letter F.
            Call ClassificaArray("F")

            limite = Val(UBound6(locVerbasAux, 1) / 2 + 0.5)
            ReDim locTotCargoF(limite)
            j = 0

            ' Unlike the main columns, every F row keeps its "FORM" label in campo2 or campo8
            ' instead of showing it only once.
            For i = 1 To UBound6(locVerbasAux, 1)
                If i <= limite Then
                    j = j + 1
                    locTotCargoF(j).campo1 = locVerbasAux(i).campo1
                    locTotCargoF(j).campo2 = locVerbasAux(i).campo2
                    locTotCargoF(j).campo3 = locVerbasAux(i).campo3
                    locTotCargoF(j).campo4 = locVerbasAux(i).campo4
                    locTotCargoF(j).campo5 = locVerbasAux(i).campo5
                    locTotCargoF(j).campo6 = locVerbasAux(i).campo6
                    locTotCargoF(j).campo15 = locVerbasAux(i).campo15

                End If
            Next

            j = 0

            For i = 1 To UBound6(locVerbasAux, 1)
                If i > limite Then
                    j = j + 1
                    ' If the right side ever has more rows than there are lines, the extra rows
                    ' are dropped and the loop ends.
                    If j > UBound6(locTotCargoF, 1) Then
                        Exit For
                    End If
                    locTotCargoF(j).campo7 = locVerbasAux(i).campo1
                    locTotCargoF(j).campo8 = locVerbasAux(i).campo2
                    locTotCargoF(j).campo9 = locVerbasAux(i).campo3
                    locTotCargoF(j).campo10 = locVerbasAux(i).campo4
                    locTotCargoF(j).campo11 = locVerbasAux(i).campo5
                    locTotCargoF(j).campo12 = locVerbasAux(i).campo6
                    locTotCargoF(j).campo30 = locVerbasAux(i).campo15


                End If
            Next

        End If
    End Sub

End Class
