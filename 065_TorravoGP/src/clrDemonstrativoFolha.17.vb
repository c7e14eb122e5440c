' Turns one level (the Nivel column) of the LocVerbasNivel matrix into the two-column row tables
' locTotNivel, locTotNivelF and locTotNivel13Salario, and fills glfMtzVerbasTotais with each
' verba's value net of its second retification. Each source verba is first expanded into up to
' three rows in locVerbasAux2. The rows are then regrouped by type letter through the class-level
' locVerbasAux, with ClassificaArray called for each group after it is collected and before it is
' copied on. The PROV, VANT and DESC groups are concatenated into locVerbasAux3 and split into a
' left column (campo1–6, campo15) and a right column (campo7–12, campo30), with the chkLado
' checkbox choosing where the split falls.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports SUFormatacoes
Imports SULibrary
Imports SUConstantes
Imports VBLibrary
Imports GP.GlobaisCrystal
Imports GP.GlobaisFormatacoes
Imports GP.GlobaisData
Imports GP.GlobaisVisual
Imports GP.GlobaisSysDBFuncoes
Imports GP.GlobaisGeral
Imports GP.GlobaisComuns
Imports GP.GlobaisArquivos

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador

    '----------------------------------------------------------------------------------------------------------------------------------
    ' DECLARAÇÃO DE VARIÁVEIS E MATRIZES GLOBAIS
    '----------------------------------------------------------------------------------------------------------------------------------


    '----------------------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------------------


    Private Sub ClassificaArrayVerbaNivel(Nivel)


        ' Holds one row per nonzero amount of each verba: the main value, the first retification
        ' (debit) and the second retification (credit). Index 0 is never filled, because rows are
        ' appended at UBound + 1 after ReDim(0).
        Dim locVerbasAux2() As typQualquer
        Dim locVerbasAux3() As typQualquer
        Dim siCont As Short
        Dim siCont2 As Short

        ' locVerbasAux is not declared in this method and is shared with ClassificaArray. It is
        ' reset here and again before each group is collected, so groups never mix.
        ReDim locVerbasAux(0)
        ReDim locVerbasAux2(0)

        ' These counters are only zeroed here; nothing else in this method reads them.
        LocNrProv = 0
        LocNrDesc = 0


        ' Sized to the first dimension of LocVerbasNivel, so entry i matches verba i. Index 0
        ' stays empty.
        ReDim glfMtzVerbasTotais(VB6ArrayMethods.UBound6(LocVerbasNivel, 1))

        Dim siMax As Short

        For siCont = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
            glfMtzVerbasTotais(siCont).cdVerba = LocVerbasNivel(siCont, Nivel).cdverba
            ' The difference is turned into text and any comma is replaced by a dot before Val
            ' reads it. If the culture renders 87.5 as "87,5", Val gets "87.5" and returns 87.5,
            ' instead of stopping at the comma and returning 87.
            glfMtzVerbasTotais(siCont).vlVerba = Val(Replace(LocVerbasNivel(siCont, Nivel).vlVerba - LocVerbasNivel(siCont, Nivel).vlRetificacao(2), ",", "."))
        Next

        For siCont = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
            'verba percentual
            If LocVerbasNivel(siCont, Nivel).vlVerba > 0 Then '> 0
                ' The main value row keeps the verba's own tpVerba as its group letter and a blank
                ' campo5 marker. The description is cut to 22 characters here and again when
                ' copied to locVerbasAux3.
                ReDim Preserve locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1) + 1)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo1 = LocVerbasNivel(siCont, Nivel).cdverba
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo2 = LocVerbasNivel(siCont, Nivel).tpVerba
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo3 = Left(LocVerbasNivel(siCont, Nivel).dsVerba, 22)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo4 = LocVerbasNivel(siCont, Nivel).vlVerba
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo5 = " "
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo6 = LocVerbasNivel(siCont, Nivel).vlComplementoNr
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo15 = LocVerbasNivel(siCont, Nivel).tpCalculo
            End If

            ' The first retification becomes a debit row: group D, unless the verba is of type F,
            ' which stays in the F group. campo5 is marked "D".
            If LocVerbasNivel(siCont, Nivel).vlRetificacao(1) > 0 Then
                ReDim Preserve locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1) + 1)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo1 = LocVerbasNivel(siCont, Nivel).cdverba
                If LocVerbasNivel(siCont, Nivel).tpVerba = "F" Then
                    locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo2 = "F"
                Else
                    locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo2 = "D"
                End If
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo3 = Left(LocVerbasNivel(siCont, Nivel).dsVerba, 22)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo4 = LocVerbasNivel(siCont, Nivel).vlRetificacao(1)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo5 = "D" '"Debito"
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo6 = LocVerbasNivel(siCont, Nivel).vlComplRetificacao(1)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo15 = LocVerbasNivel(siCont, Nivel).tpCalculo
            End If

            ' The second retification becomes a credit row: group P, unless the verba is of type
            ' F. campo5 is marked "C". This is the same amount subtracted into glfMtzVerbasTotais
            ' above.
            If LocVerbasNivel(siCont, Nivel).vlRetificacao(2) > 0 Then
                ReDim Preserve locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1) + 1)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo1 = LocVerbasNivel(siCont, Nivel).cdverba
                If LocVerbasNivel(siCont, Nivel).tpVerba = "F" Then
                    locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo2 = "F"
                Else
                    locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo2 = "P"
                End If
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo3 = Left(LocVerbasNivel(siCont, Nivel).dsVerba, 22)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo4 = LocVerbasNivel(siCont, Nivel).vlRetificacao(2)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo5 = "C"
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo6 = LocVerbasNivel(siCont, Nivel).vlComplRetificacao(2)
                locVerbasAux2(VB6ArrayMethods.UBound6(locVerbasAux2, 1)).campo15 = LocVerbasNivel(siCont, Nivel).tpCalculo
            End If

        Next

        'verbas fixas e %= proventos
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux2, 1)
            ' Only the letters P, V, D and F are collected by the passes below. A main value row
            ' whose tpVerba is any other letter appears in none of the output tables.
            If Trim(locVerbasAux2(siCont).campo2) = "P" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasAux2(siCont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasAux2(siCont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasAux2(siCont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasAux2(siCont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasAux2(siCont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasAux2(siCont).campo15
            End If
        Next

        ' ClassificaArray is called with the group letter after the group is collected and before
        ' locVerbasAux is copied, so the copy below takes whatever order locVerbasAux has after
        ' the call.
        Call ClassificaArray("P")

        ' locVerbasAux3 is built in the fixed order PROV, VANT, DESC. The column split further
        ' down depends on that order, since it cuts the list by position.
        ReDim locVerbasAux3(0)

        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1) + 1)
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo1 = locVerbasAux(siCont).campo1
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo2 = "PROV"
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo3 = Left(locVerbasAux(siCont).campo3, 22)
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo4 = locVerbasAux(siCont).campo4
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo5 = locVerbasAux(siCont).campo5
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo6 = locVerbasAux(siCont).campo6
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo15 = locVerbasAux(siCont).campo15
        Next

        ' Cleared so the VANT pass starts from an empty group, with index 0 unused.
        ReDim locVerbasAux(0)
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux2, 1)
            If Trim(locVerbasAux2(siCont).campo2) = "V" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasAux2(siCont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasAux2(siCont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasAux2(siCont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasAux2(siCont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasAux2(siCont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasAux2(siCont).campo15
            End If
        Next

        Call ClassificaArray("V")

        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1) + 1)
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo1 = locVerbasAux(siCont).campo1
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo2 = "VANT"
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo3 = Left(locVerbasAux(siCont).campo3, 22)
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo4 = locVerbasAux(siCont).campo4
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo5 = locVerbasAux(siCont).campo5
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo6 = locVerbasAux(siCont).campo6
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo15 = locVerbasAux(siCont).campo15
        Next

        ' Same reset for the DESC group.
        ReDim locVerbasAux(0)
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux2, 1)

            If Trim(locVerbasAux2(siCont).campo2) = "D" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasAux2(siCont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasAux2(siCont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasAux2(siCont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasAux2(siCont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasAux2(siCont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasAux2(siCont).campo15
            End If
        Next

        Call ClassificaArray("D")

        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            ReDim Preserve locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1) + 1)
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo1 = locVerbasAux(siCont).campo1
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo2 = "DESC"
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo3 = Left(locVerbasAux(siCont).campo3, 22)
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo4 = locVerbasAux(siCont).campo4
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo5 = locVerbasAux(siCont).campo5
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo6 = locVerbasAux(siCont).campo6
            locVerbasAux3(VB6ArrayMethods.UBound6(locVerbasAux3, 1)).campo15 = locVerbasAux(siCont).campo15
        Next


        ' Remembers the last group label written, so a label is placed only on the first row of
        ' its group. Four characters fit PROV, VANT and DESC exactly.
        Dim lcTpVerba As New VB6FixedString(4)

        ' Counts used only by the side-by-side layout: LocDesc counts DESC rows, and LocProv
        ' counts everything else (PROV and VANT together).
        LocProv = 0
        LocDesc = 0
        'SNa_50325 Inclusão verba a verba separado
        If chkLado.Value = 1 Then
            'obtem o numero de verbas da coluna mais povoada
            For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux3, 1)
                ' Any label other than DESC is counted as a provento here.
                If locVerbasAux3(siCont).campo2 = "DESC" Then
                    LocDesc += 1
                Else
                    LocProv += 1
                End If
            Next
            ' The taller of the two columns decides how many rows locTotNivel needs.
            If LocDesc > LocProv Then
                siMax = LocDesc
            Else
                siMax = LocProv
            End If
            'backstage, arredonda o número para cima
            ReDim locTotNivel(Val(CStr((siMax * 2) / 2 + 0.5)))

            ' siMax is reused as the split point. The first LocProv entries, which are all PROV
            ' and VANT rows, go left and every DESC row goes right. Example: 3 PROV/VANT and 5
            ' DESC rows give a table sized from 5, left rows 1–3 and right rows 1–5.
            siMax = LocProv
        Else
            ' Without chkLado, the list is cut in half by position, the left half taking the extra
            ' row when the count is odd. Example: 7 entries give 3.5 + 0.5 = 4, so 4 rows on the
            ' left and 3 on the right. A group can then continue from the left column into the
            ' right.
            siMax = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux3, 1) / 2 + 0.5))
            ReDim locTotNivel(siMax)
        End If

        ' siCont2 starts at 0 as a local Short, so left rows are filled from row 1.
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux3, 1)
            If siCont <= siMax Then
                siCont2 += 1
                locTotNivel(siCont2).campo1 = locVerbasAux3(siCont).campo1
                ' The label goes only on the first row of each group. Example: PROV on rows 1–2
                ' and VANT on row 3 set campo2 on rows 1 and 3 only, leaving row 2 blank.
                If lcTpVerba.Value <> locVerbasAux3(siCont).campo2 Then
                    locTotNivel(siCont2).campo2 = locVerbasAux3(siCont).campo2
                    lcTpVerba.Value = locVerbasAux3(siCont).campo2
                End If
                locTotNivel(siCont2).campo3 = locVerbasAux3(siCont).campo3
                locTotNivel(siCont2).campo4 = locVerbasAux3(siCont).campo4
                locTotNivel(siCont2).campo5 = locVerbasAux3(siCont).campo5
                locTotNivel(siCont2).campo6 = locVerbasAux3(siCont).campo6
                locTotNivel(siCont2).campo15 = locVerbasAux3(siCont).campo15
            End If
        Next

        ' Both the row counter and the remembered label are reset, so the right column restarts at
        ' row 1 and shows its first group label even if it matches the last label on the left.
        siCont2 = 0
        lcTpVerba.Value = ""
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux3, 1)
            If siCont > siMax Then
                siCont2 += 1
                ' If the right column outgrows the table, the whole method returns here.
                ' locTotNivelF and locTotNivel13Salario are then not rebuilt and keep their
                ' previous contents.
                If siCont2 > VB6ArrayMethods.UBound6(locTotNivel, 1) Then
                    Exit Sub
                End If
                ' Right-column fields mirror the left ones: campo7–12 take campo1–6, and campo30
                ' takes campo15.
                locTotNivel(siCont2).campo7 = locVerbasAux3(siCont).campo1
                If lcTpVerba.Value <> locVerbasAux3(siCont).campo2 Then
                    locTotNivel(siCont2).campo8 = locVerbasAux3(siCont).campo2
                    lcTpVerba.Value = locVerbasAux3(siCont).campo2
                End If
                locTotNivel(siCont2).campo9 = locVerbasAux3(siCont).campo3
                locTotNivel(siCont2).campo10 = locVerbasAux3(siCont).campo4
                locTotNivel(siCont2).campo11 = locVerbasAux3(siCont).campo5
                locTotNivel(siCont2).campo12 = locVerbasAux3(siCont).campo6
                locTotNivel(siCont2).campo30 = locVerbasAux3(siCont).campo15
            End If
        Next

        'Array com as verbas % e Fixas 
        ReDim locVerbasAux(0)
        ' Rows of group F, from main values and from either retification, form the FORM table.
        ' They are never part of locVerbasAux3.
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux2, 1)
            If Trim(locVerbasAux2(siCont).campo2) = "F" Then
                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locVerbasAux2(siCont).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locVerbasAux2(siCont).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locVerbasAux2(siCont).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locVerbasAux2(siCont).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locVerbasAux2(siCont).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo15 = locVerbasAux2(siCont).campo15
            End If
        Next

        Call ClassificaArray("F")

        ' The same half split is applied by position to the FORM rows alone.
        siMax = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))
        ReDim locTotNivelF(siMax)
        siCont2 = 0

        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If siCont <= siMax Then
                siCont2 += 1
                ' Unlike locTotNivel, the FORM label is written on every row, not only on the
                ' first row of the group.
                locTotNivelF(siCont2).campo1 = locVerbasAux(siCont).campo1
                locTotNivelF(siCont2).campo2 = locVerbasAux(siCont).campo2
                locTotNivelF(siCont2).campo3 = locVerbasAux(siCont).campo3
                locTotNivelF(siCont2).campo4 = locVerbasAux(siCont).campo4
                locTotNivelF(siCont2).campo5 = locVerbasAux(siCont).campo5
                locTotNivelF(siCont2).campo6 = locVerbasAux(siCont).campo6
                locTotNivelF(siCont2).campo15 = locVerbasAux(siCont).campo15
            End If
        Next

        siCont2 = 0
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If siCont > siMax Then
                siCont2 += 1
                ' Leaving the method here skips the locTotNivel13Salario pass.
                If siCont2 > VB6ArrayMethods.UBound6(locTotNivelF, 1) Then
                    Exit Sub
                End If
                locTotNivelF(siCont2).campo7 = locVerbasAux(siCont).campo1
                locTotNivelF(siCont2).campo8 = locVerbasAux(siCont).campo2
                locTotNivelF(siCont2).campo9 = locVerbasAux(siCont).campo3
                locTotNivelF(siCont2).campo10 = locVerbasAux(siCont).campo4
                locTotNivelF(siCont2).campo11 = locVerbasAux(siCont).campo5
                locTotNivelF(siCont2).campo12 = locVerbasAux(siCont).campo6
                locTotNivelF(siCont2).campo30 = locVerbasAux(siCont).campo15
            End If
        Next

        ' No rebuild of locVerbasAux comes before this call, so the pass below works on whatever
        ' locVerbasAux holds after it.
        Call ClassificaArray("P")

        ' The split point is taken from the full count of locVerbasAux, not from the count of
        ' matching rows. Which column a row lands in therefore depends on its position among all
        ' rows.
        siMax = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))
        ReDim locTotNivel13Salario(siMax)
        siCont2 = 0

        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If siCont <= siMax Then
                ' Only rows whose tpCalculo (campo15) equals "6" are kept, and siCont2 counts only
                ' those, so they are packed into consecutive rows. Example: with 7 entries (siMax
                ' 4) and matches at positions 2 and 4, the left column fills rows 1 and 2.
                If locVerbasAux(siCont).campo15 = "6" Then
                    siCont2 += 1
                    locTotNivel13Salario(siCont2).campo1 = locVerbasAux(siCont).campo1
                    locTotNivel13Salario(siCont2).campo2 = locVerbasAux(siCont).campo2
                    locTotNivel13Salario(siCont2).campo3 = locVerbasAux(siCont).campo3
                    locTotNivel13Salario(siCont2).campo4 = locVerbasAux(siCont).campo4
                    locTotNivel13Salario(siCont2).campo5 = locVerbasAux(siCont).campo5
                    locTotNivel13Salario(siCont2).campo6 = locVerbasAux(siCont).campo6
                    locTotNivel13Salario(siCont2).campo15 = locVerbasAux(siCont).campo15
                End If
            End If
        Next

        siCont2 = 0
        For siCont = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)
            If siCont > siMax Then
                If locVerbasAux(siCont).campo15 = "6" Then
                    siCont2 += 1
                    If siCont2 > VB6ArrayMethods.UBound6(locTotNivel13Salario, 1) Then
                        ' Overflowing the table ends only this loop. Since this is the last step
                        ' of the method, the effect is the same as returning.
                        Exit For
                    End If
                    locTotNivel13Salario(siCont2).campo7 = locVerbasAux(siCont).campo1
                    locTotNivel13Salario(siCont2).campo8 = locVerbasAux(siCont).campo2
                    locTotNivel13Salario(siCont2).campo9 = locVerbasAux(siCont).campo3
                    locTotNivel13Salario(siCont2).campo10 = locVerbasAux(siCont).campo4
                    locTotNivel13Salario(siCont2).campo11 = locVerbasAux(siCont).campo5
                    locTotNivel13Salario(siCont2).campo12 = locVerbasAux(siCont).campo6
                    locTotNivel13Salario(siCont2).campo30 = locVerbasAux(siCont).campo15
                End If
            End If
        Next
    End Sub


End Class
