' Prints a fixed-width report of "De → Para" correspondences, one section per mapping array held
' in shared fields of the partial class. On the first call it sets up the report layout and opens
' a page. It then prints an optional filter line and walks sixteen 1-based arrays of rows with
' campoN fields. Each qualifying row becomes one line, with the source columns on the left and the
' target columns on the right, sent through supImprimeLinha. The locals sSQL and glfSQL are print
' buffers, not queries, and glfSQL also records whether a section printed anything.
Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports GP.Comum
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Each section follows the same pattern: reset glfSQL, loop 1 to UBound6 and skip rows whose
    ''' campo1 is not a positive number. A heading plus a blank line is printed when the qualifying
    ''' row is index 1. Each row is padded into a line, and a blank separator is added after the
    ''' section if a row was printed.
    ''' </summary>
    Private Sub ImprimeCorrespondecia()
        Dim sSQL As String

        ' glfControleImp is shared state, so the layout and first page are set up on the first
        ' call only. Later calls keep appending to the same page stream.
        If Not glfControleImp Then
            glfControleImp = True
            ' The header is passed as four "<@ ... @>" segments: company name, report title, the
            ' month/year of glbDtRef, and a blank line. If the layout change returns False, the
            ' method prints nothing.
            If Not supAlteraLayOutRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                                                 "<@ Relação das Correspondêcias @>" & _
                                                 "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                                 "<@ @>") Then
                Exit Sub
            End If

            ' A new page is opened only after the layout has been applied, so the first page
            ' carries the header set above.
            supNovaPagina()
        End If

        ' Both shared fields are blanked here, before any line goes through supImprimeLinha.
        glfCdMatricula = ""
        glfSqContrato = ""

        ' A zero, empty or non-numeric filter code gives Val = 0, so no filter line is printed.
        If Val(mskcdFiltro.Text) > 0 Then
            ' CStr(Val(...)) drops leading zeros from the masked code. For example, "007" with the
            ' name "Centro" prints as "7-Centro".
            sSQL = CStr(Val(mskcdFiltro.Text)) & "-" & txtnmFiltro.Text
            supImprimeLinha(sSQL, "")
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        Dim iCont As Short
        Dim i As Short

        glfSQL = ""
        ' UBound6 gives the row count because every loop here starts at index 1. Index 0 is never
        ' printed.
        iCont = UBound6(glfBairroCorr, 1)
        For i = 1 To iCont
            ' Val of an empty or non-numeric code is 0, so such rows are skipped entirely. That
            ' includes the heading check below.
            If Val(glfBairroCorr(i).campo1) > 0 Then
                ' The heading is tied to index 1. A section whose qualifying rows start at index 2
                ' or later prints its rows without a heading.
                If i = 1 Then
                    sSQL = "Bairro       (País-UF-Municipio-Bairro)                     (País-UF-Municipio-Bairro) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Source side: 14-space indent, then code columns padded to widths 4, 2 and 9 with
                ' one space between them, then "campo4-campo5" clipped and padded to 26. For
                ' example, campo1 "12" gives "12" + Space(2) + Space(1). Only the combined text is
                ' cut with Left; the code columns are passed to Space(width - length), so each
                ' must fit its width.
                glfSQL = Space(14) & RTrim(glfBairroCorr(i).campo1) & Space(4 - Len6(RTrim(glfBairroCorr(i).campo1))) & Space(1) & _
                               RTrim(glfBairroCorr(i).campo2) & Space(2 - Len6(RTrim(glfBairroCorr(i).campo2))) & Space(1) & _
                               RTrim(glfBairroCorr(i).campo3) & Space(9 - Len6(RTrim(glfBairroCorr(i).campo3))) & Space(1) & _
                               RTrim(Left(glfBairroCorr(i).campo4 & "-" & glfBairroCorr(i).campo5, 26)) & Space(26 - Len6(RTrim(Left(glfBairroCorr(i).campo4 & "-" & glfBairroCorr(i).campo5, 26))))

                ' Target side: 3 spaces, then the same widths (4, 2, 9, 26) for campo6 to campo10.
                ' Target rows therefore line up under the "(País-UF-Municipio-Bairro)" heading on
                ' the right.
                glfSQL = glfSQL & Space(3) & RTrim(glfBairroCorr(i).campo6) & Space(4 - Len6(RTrim(glfBairroCorr(i).campo6))) & Space(1) & _
                               RTrim(glfBairroCorr(i).campo7) & Space(2 - Len6(RTrim(glfBairroCorr(i).campo7))) & Space(1) & _
                               RTrim(glfBairroCorr(i).campo8) & Space(9 - Len6(RTrim(glfBairroCorr(i).campo8))) & Space(1) & _
                               RTrim(Left(glfBairroCorr(i).campo9 & "-" & glfBairroCorr(i).campo10, 26)) & Space(26 - Len6(RTrim(Left(glfBairroCorr(i).campo9 & "-" & glfBairroCorr(i).campo10, 26))))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        ' A completed For loop leaves i at iCont + 1, so the first test holds whenever the loop
        ' ran to the end. The blank separator really depends on glfSQL, which is only set when a
        ' row was printed.
        If i > UBound6(glfBairroCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        ' Same layout as the Bairro section, except the combined text columns are 29 wide on each
        ' side instead of 26.
        iCont = UBound6(glfLogradCorr, 1)
        For i = 1 To iCont
            If Val(glfLogradCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Logradouro   (País-UF-Municipio-Logradouro)                    (País-UF-Municipio-Logradouro) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                glfSQL = Space(14) & RTrim(glfLogradCorr(i).campo1) & Space(4 - Len6(RTrim(glfLogradCorr(i).campo1))) & Space(1) & _
                               RTrim(glfLogradCorr(i).campo2) & Space(2 - Len6(RTrim(glfLogradCorr(i).campo2))) & Space(1) & _
                               RTrim(glfLogradCorr(i).campo3) & Space(9 - Len6(RTrim(glfLogradCorr(i).campo3))) & Space(1) & _
                               RTrim(Left(glfLogradCorr(i).campo4 & "-" & glfLogradCorr(i).campo5, 29)) & Space(29 - Len6(RTrim(Left(glfLogradCorr(i).campo4 & "-" & glfLogradCorr(i).campo5, 29))))

                glfSQL = glfSQL & Space(3) & RTrim(glfLogradCorr(i).campo6) & Space(4 - Len6(RTrim(glfLogradCorr(i).campo6))) & Space(1) & _
                               RTrim(glfLogradCorr(i).campo7) & Space(2 - Len6(RTrim(glfLogradCorr(i).campo7))) & Space(1) & _
                               RTrim(glfLogradCorr(i).campo8) & Space(9 - Len6(RTrim(glfLogradCorr(i).campo8))) & Space(1) & _
                               RTrim(Left(glfLogradCorr(i).campo9 & "-" & glfLogradCorr(i).campo10, 29)) & Space(29 - Len6(RTrim(Left(glfLogradCorr(i).campo9 & "-" & glfLogradCorr(i).campo10, 29))))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfLogradCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfEscalaCorr, 1)
        For i = 1 To iCont
            ' The empty-string test comes first, but Val("") is already 0. A row needs a positive
            ' numeric campo1 to print.
            If glfEscalaCorr(i).campo1 <> "" And Val(glfEscalaCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Escala (De)                                                 (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Escala rows are two "code-description" pairs, each clipped and padded to 27.
                ' They are separated by a 20-space gap so the target starts under "(Para)".
                glfSQL = Space(14) & RTrim(Left(glfEscalaCorr(i).campo1 & "-" & glfEscalaCorr(i).campo2, 27)) & Space(27 - Len6(RTrim(Left(glfEscalaCorr(i).campo1 & "-" & glfEscalaCorr(i).campo2, 27))))

                glfSQL = glfSQL & Space(20) & RTrim(Left(glfEscalaCorr(i).campo3 & "-" & glfEscalaCorr(i).campo4, 27)) & Space(27 - Len6(RTrim(Left(glfEscalaCorr(i).campo3 & "-" & glfEscalaCorr(i).campo4, 27))))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfEscalaCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        'Faixa Salarial
        glfSQL = ""

        ' This first pass over glfFaixaCorr only decides whether the salary-band section appears
        ' at all. glfSQL is borrowed as a flag holding "Tem".
        iCont = UBound6(glfFaixaCorr, 1)
        For i = 1 To iCont
            ' Precedence makes this Val(campo1) And (Val(campo8) > 0), a bitwise And on integer
            ' values. The result is nonzero only when campo1 is a nonzero whole number and campo8
            ' is positive. For example, campo1 "3" with campo8 "0" does not count.
            If Val(glfFaixaCorr(i).campo1) And Val(glfFaixaCorr(i).campo8) > 0 Then
                glfSQL = "Tem"
            End If
        Next i

        ' glfSQL is reset right away, so the flag value "Tem" never leaks into the blank-separator
        ' test after this section.
        If glfSQL = "Tem" Then

            glfSQL = ""
            iCont = UBound6(glfFaixaCorr, 1)
            For i = 1 To iCont
                ' Inside the section, rows are filtered on campo1 alone. A row whose target campo8
                ' is empty still prints once another row has set the flag.
                If glfFaixaCorr(i).campo1 <> "" And Val(glfFaixaCorr(i).campo1) > 0 Then
                    If i = 1 Then
                        sSQL = "Faixa Salarial (Cargo-Nivel-Estrut-Grupo-Seq-Faixa)                         (Cargo-Nivel-Estrut-Grupo-Seq-Faixa) "
                        supImprimeLinha(sSQL, "")
                        sSQL = ""
                        supImprimeLinha(sSQL, "")
                    End If

                    ' Source columns are campo1, 3, 4, 5 and 6 at widths 5, 5, 6, 5 and 3, then
                    ' campo7 clipped to 30. A 16-space indent places them under the wider Faixa
                    ' Salarial heading.
                    glfSQL = Space(16) & RTrim(glfFaixaCorr(i).campo1) & Space(5 - Len6(RTrim(glfFaixaCorr(i).campo1))) & Space(1) & _
                                        RTrim(glfFaixaCorr(i).campo3) & Space(5 - Len6(RTrim(glfFaixaCorr(i).campo3))) & Space(1) & _
                                        RTrim(glfFaixaCorr(i).campo4) & Space(6 - Len6(RTrim(glfFaixaCorr(i).campo4))) & Space(1) & _
                                        RTrim(glfFaixaCorr(i).campo5) & Space(5 - Len6(RTrim(glfFaixaCorr(i).campo5))) & Space(1) & _
                                        RTrim(glfFaixaCorr(i).campo6) & Space(3 - Len6(RTrim(glfFaixaCorr(i).campo6))) & Space(1) & _
                                        RTrim(Left(glfFaixaCorr(i).campo7, 30)) & Space(30 - Len6(RTrim(Left(glfFaixaCorr(i).campo7, 30)))) & Space(1)
                    ' Target columns mirror the source: campo8, 10, 11, 12 and 13 at the same
                    ' widths, and campo14 clipped to 30. There is one extra space after the
                    ' trailing space of the source block.
                    glfSQL = glfSQL & Space(1) & RTrim(glfFaixaCorr(i).campo8) & Space(5 - Len6(RTrim(glfFaixaCorr(i).campo8))) & Space(1) & _
                                       RTrim(glfFaixaCorr(i).campo10) & Space(5 - Len6(RTrim(glfFaixaCorr(i).campo10))) & Space(1) & _
                                       RTrim(glfFaixaCorr(i).campo11) & Space(6 - Len6(RTrim(glfFaixaCorr(i).campo11))) & Space(1) & _
                                       RTrim(glfFaixaCorr(i).campo12) & Space(5 - Len6(RTrim(glfFaixaCorr(i).campo12))) & Space(1) & _
                                       RTrim(glfFaixaCorr(i).campo13) & Space(3 - Len6(RTrim(glfFaixaCorr(i).campo13))) & Space(1) & _
                                       RTrim(Left(glfFaixaCorr(i).campo14, 30)) & Space(30 - Len6(RTrim(Left(glfFaixaCorr(i).campo14, 30))))

                    supImprimeLinha(glfSQL, "")
                End If
            Next i

            ' Nested inside the flag check, so a salary-band separator appears only when the
            ' section was printed and at least one row qualified.
            If i > UBound6(glfFaixaCorr, 1) And glfSQL <> "" Then
                sSQL = ""
                supImprimeLinha(sSQL, "")
            End If
        End If

        glfSQL = ""
        iCont = UBound6(glfTempoCorr, 1)
        For i = 1 To iCont
            If glfTempoCorr(i).campo1 <> "" And Val(glfTempoCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Faixa Tempo (De)                                           (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Source "campo1-campo2" is clipped and padded to 40. The 6-space gap that follows
                ' puts the target under "(Para)".
                glfSQL = Space(14) & RTrim(Left(glfTempoCorr(i).campo1 & "-" & glfTempoCorr(i).campo2, 40)) & Space(40 - Len6(RTrim(Left(glfTempoCorr(i).campo1 & "-" & glfTempoCorr(i).campo2, 40))))

                ' The target is the last column, so it is only clipped to 40, not padded. The line
                ' simply ends after the text.
                glfSQL = glfSQL & Space(6) & RTrim(Left(glfTempoCorr(i).campo3 & "-" & glfTempoCorr(i).campo4, 40))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfTempoCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfFaltaCorr, 1)
        For i = 1 To iCont
            If glfFaltaCorr(i).campo1 <> "" And Val(glfFaltaCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Falta (De)                                                 (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Falta uses 30-wide pairs and a 16-space gap. The target column still begins at
                ' position 60, like the 40 + 6 layout.
                glfSQL = Space(14) & RTrim(Left(glfFaltaCorr(i).campo1 & "-" & glfFaltaCorr(i).campo2, 30)) & Space(30 - Len6(RTrim(Left(glfFaltaCorr(i).campo1 & "-" & glfFaltaCorr(i).campo2, 30))))

                glfSQL = glfSQL & Space(16) & RTrim(Left(glfFaltaCorr(i).campo3 & "-" & glfFaltaCorr(i).campo4, 30)) & Space(30 - Len6(RTrim(Left(glfFaltaCorr(i).campo3 & "-" & glfFaltaCorr(i).campo4, 30))))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfFaltaCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If


        glfSQL = ""
        iCont = UBound6(glfFilialCorr, 1)
        For i = 1 To iCont
            If glfFilialCorr(i).campo1 <> "" And Val(glfFilialCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Filial (De)                                                (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Filial uses 35-wide pairs and an 11-space gap, which again starts the target at
                ' column 60.
                glfSQL = Space(14) & RTrim(Left(glfFilialCorr(i).campo1 & "-" & glfFilialCorr(i).campo2, 35)) & Space(35 - Len6(RTrim(Left(glfFilialCorr(i).campo1 & "-" & glfFilialCorr(i).campo2, 35))))

                glfSQL = glfSQL & Space(11) & RTrim(Left(glfFilialCorr(i).campo3 & "-" & glfFilialCorr(i).campo4, 35)) & Space(35 - Len6(RTrim(Left(glfFilialCorr(i).campo3 & "-" & glfFilialCorr(i).campo4, 35))))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfFilialCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfFundoCorr, 1)
        For i = 1 To iCont
            If glfFundoCorr(i).campo1 <> "" And Val(glfFundoCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Fundo (De)                                                 (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Mid(..., 1, 40) is equivalent to Left(..., 40) here. campo2 is trimmed before
                ' the join, so the padding counts only visible characters.
                glfSQL = Space(14) & Mid(RTrim(glfFundoCorr(i).campo1 & "-" & RTrim(glfFundoCorr(i).campo2)), 1, 40) & Space(40 - Len6(Mid(RTrim(glfFundoCorr(i).campo1 & "-" & RTrim(glfFundoCorr(i).campo2)), 1, 40)))

                ' As in the other last columns, the Fundo target is clipped to 40 without trailing
                ' padding.
                glfSQL = glfSQL & Space(6) & Left(RTrim(glfFundoCorr(i).campo3 & "-" & RTrim(glfFundoCorr(i).campo4)), 40)
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfFundoCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfHorarioCorr, 1)
        For i = 1 To iCont
            If glfHorarioCorr(i).campo1 <> "" And Val(glfHorarioCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Horário (De)                                               (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Horario pairs are only 23 wide, followed by a 23-space gap. That puts the target
                ' at column 60, matching the other De/Para sections.
                glfSQL = Space(14) & Left(RTrim(glfHorarioCorr(i).campo1 & "-" & glfHorarioCorr(i).campo2), 23) & Space(23 - Len6(Left(RTrim(glfHorarioCorr(i).campo1 & "-" & glfHorarioCorr(i).campo2), 23)))

                ' Here the target is padded to 23 as well, so Horario lines keep a fixed total
                ' length.
                glfSQL = glfSQL & Space(23) & RTrim(Left(glfHorarioCorr(i).campo3 & "-" & glfHorarioCorr(i).campo4, 23)) & Space(23 - Len6(RTrim(Left(glfHorarioCorr(i).campo3 & "-" & glfHorarioCorr(i).campo4, 23))))

                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfHorarioCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfLinhaCorr, 1)
        For i = 1 To iCont
            If glfLinhaCorr(i).campo1 <> "" And Val(glfLinhaCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Linha Transporte   (Emp-Lin-Lot)                           (Emp-Lin-Lot) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Transport-line rows have two 3-wide codes and a description clipped to 36 on
                ' each side. The sides are separated by 2 spaces to match the "(Emp-Lin-Lot)"
                ' heading.
                glfSQL = Space(14) & RTrim(glfLinhaCorr(i).campo1) & Space(3 - Len6(RTrim(glfLinhaCorr(i).campo1))) & Space(1) & _
                               RTrim(glfLinhaCorr(i).campo2) & Space(3 - Len6(RTrim(glfLinhaCorr(i).campo2))) & Space(1) & _
                               RTrim(Left(glfLinhaCorr(i).campo3, 36)) & Space(36 - Len6(RTrim(Left(glfLinhaCorr(i).campo3, 36))))

                glfSQL = glfSQL & Space(2) & RTrim(glfLinhaCorr(i).campo4) & Space(3 - Len6(RTrim(glfLinhaCorr(i).campo4))) & Space(1) & _
                               RTrim(glfLinhaCorr(i).campo5) & Space(3 - Len6(RTrim(glfLinhaCorr(i).campo5))) & Space(1) & _
                               RTrim(Left(glfLinhaCorr(i).campo6, 36)) & Space(36 - Len6(RTrim(Left(glfLinhaCorr(i).campo6, 36))))

                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfLinhaCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfPeriodoCorr, 1)
        For i = 1 To iCont
            If glfPeriodoCorr(i).campo1 <> "" And Val(glfPeriodoCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Período Transp. (Data     -Emp-Lin-Per-Lot)                (Data        -Emp-Lin-Per-Lot) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Period rows start with a 12-wide first column (the heading labels it Data), then
                ' three 3-wide codes and a description clipped to 18.
                glfSQL = Space(14) & RTrim(glfPeriodoCorr(i).campo1) & Space(12 - Len6(RTrim(glfPeriodoCorr(i).campo1))) & Space(1) & _
                               RTrim(glfPeriodoCorr(i).campo2) & Space(3 - Len6(RTrim(glfPeriodoCorr(i).campo2))) & Space(1) & _
                               RTrim(glfPeriodoCorr(i).campo3) & Space(3 - Len6(RTrim(glfPeriodoCorr(i).campo3))) & Space(1) & _
                               RTrim(glfPeriodoCorr(i).campo4) & Space(3 - Len6(RTrim(glfPeriodoCorr(i).campo4))) & Space(1) & _
                               RTrim(Left(glfPeriodoCorr(i).campo5, 18)) & Space(18 - Len6(RTrim(Left(glfPeriodoCorr(i).campo5, 18))))

                ' The target block repeats the 12/3/3/3/18 widths for campo6 to campo10 after a
                ' 3-space gap, with trailing padding.
                glfSQL = glfSQL & Space(3) & RTrim(glfPeriodoCorr(i).campo6) & Space(12 - Len6(RTrim(glfPeriodoCorr(i).campo6))) & Space(1) & _
                               RTrim(glfPeriodoCorr(i).campo7) & Space(3 - Len6(RTrim(glfPeriodoCorr(i).campo7))) & Space(1) & _
                               RTrim(glfPeriodoCorr(i).campo8) & Space(3 - Len6(RTrim(glfPeriodoCorr(i).campo8))) & Space(1) & _
                               RTrim(glfPeriodoCorr(i).campo9) & Space(3 - Len6(RTrim(glfPeriodoCorr(i).campo9))) & Space(1) & _
                               RTrim(Left(glfPeriodoCorr(i).campo10, 18)) & Space(18 - Len6(RTrim(Left(glfPeriodoCorr(i).campo10, 18))))


                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfPeriodoCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfLocalCorr, 1)
        For i = 1 To iCont
            If glfLocalCorr(i).campo1 <> "" And Val(glfLocalCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Local (De)                                                 (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' The source is cut with Mid(..., 1, 40) and measured with Left(..., 40). Both
                ' give the same text, so the padding brings it to exactly 40.
                glfSQL = Space(14) & Mid(RTrim(glfLocalCorr(i).campo1 & "-" & glfLocalCorr(i).campo2), 1, 40) & Space(40 - Len6(Left(RTrim(glfLocalCorr(i).campo1 & "-" & glfLocalCorr(i).campo2), 40)))

                glfSQL = glfSQL & Space(6) & Left(RTrim(glfLocalCorr(i).campo3 & "-" & glfLocalCorr(i).campo4), 40)
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfLocalCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfSindicatoCorr, 1)
        For i = 1 To iCont
            If glfSindicatoCorr(i).campo1 <> "" And Val(glfSindicatoCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Sindicato (De)                                             (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Sindicato uses the same 40 + 6 layout, with the target clipped to 40 and
                ' unpadded.
                glfSQL = Space(14) & Left(RTrim(glfSindicatoCorr(i).campo1 & "-" & glfSindicatoCorr(i).campo2), 40) & Space(40 - Len6(Left(RTrim(glfSindicatoCorr(i).campo1 & "-" & glfSindicatoCorr(i).campo2), 40)))

                glfSQL = glfSQL & Space(6) & RTrim(Left(glfSindicatoCorr(i).campo3 & "-" & glfSindicatoCorr(i).campo4, 40))
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfSindicatoCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfTipoFeriasCorr, 1)
        For i = 1 To iCont
            If glfTipoFeriasCorr(i).campo1 <> "" And Val(glfTipoFeriasCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Tipo Férias (De)                                           (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Tipo Férias pairs follow the same 40 + 6 layout. The source is trimmed before
                ' clipping, so trailing blanks in campo2 do not count toward the width.
                glfSQL = Space(14) & Left(RTrim(glfTipoFeriasCorr(i).campo1 & "-" & glfTipoFeriasCorr(i).campo2), 40) & Space(40 - Len6(Mid(RTrim(glfTipoFeriasCorr(i).campo1 & "-" & glfTipoFeriasCorr(i).campo2), 1, 40)))

                glfSQL = glfSQL & Space(6) & Left(RTrim(glfTipoFeriasCorr(i).campo3 & "-" & glfTipoFeriasCorr(i).campo4), 40)
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfTipoFeriasCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfVinculoEmprCorr, 1)
        For i = 1 To iCont
            If glfVinculoEmprCorr(i).campo1 <> "" And Val(glfVinculoEmprCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Vinc.Empreg. (De)                                          (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Both parts of the source pair are trimmed, and the joined text is clipped to 40
                ' before it is padded.
                glfSQL = Space(14) & Mid(RTrim(glfVinculoEmprCorr(i).campo1 & "-" & RTrim(glfVinculoEmprCorr(i).campo2)), 1, 40) & Space(40 - Len6(Mid(RTrim(glfVinculoEmprCorr(i).campo1 & "-" & RTrim(glfVinculoEmprCorr(i).campo2)), 1, 40)))

                glfSQL = glfSQL & Space(6) & Left(RTrim(glfVinculoEmprCorr(i).campo3 & "-" & glfVinculoEmprCorr(i).campo4), 40)
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        If i > UBound6(glfVinculoEmprCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

        glfSQL = ""
        iCont = UBound6(glfVerbaCorr, 1)
        For i = 1 To iCont
            If glfVerbaCorr(i).campo1 <> "" And Val(glfVerbaCorr(i).campo1) > 0 Then
                If i = 1 Then
                    sSQL = "Verba(De)                                                  (Para) "
                    supImprimeLinha(sSQL, "")
                    sSQL = ""
                    supImprimeLinha(sSQL, "")
                End If

                ' Verba rows use the same 40 + 6 De/Para layout. Like every section, the source
                ' column is always padded to exactly 40 characters.
                glfSQL = Space(14) & Mid(RTrim(glfVerbaCorr(i).campo1 & "-" & RTrim(glfVerbaCorr(i).campo2)), 1, 40) & Space(40 - Len6(Mid(RTrim(glfVerbaCorr(i).campo1 & "-" & glfVerbaCorr(i).campo2), 1, 40)))

                glfSQL = glfSQL & Space(6) & Left(RTrim(glfVerbaCorr(i).campo3 & "-" & glfVerbaCorr(i).campo4), 40)
                supImprimeLinha(glfSQL, "")
            End If
        Next i

        ' This is the last section. Its blank separator ends the report body only when at least
        ' one Verba row was printed.
        If i > UBound6(glfVerbaCorr, 1) And glfSQL <> "" Then
            sSQL = ""
            supImprimeLinha(sSQL, "")
        End If

    End Sub

End Class
