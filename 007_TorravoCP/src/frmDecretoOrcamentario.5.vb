' Builds subtotal rows for a budget report at the second, third and fourth levels of a category
' code. Each routine first resets the shared totals. It then sums the planned value and the four
' quarterly values over the run of snpValores rows whose category digits and organizational and
' program codes match the current group, and moves the cursor back to where it started. Finally it
' writes the formatted category code and the snpCategoria description into locLinha through
' supMontaLinha. The totals stay in the shared fields for the caller. The third-level routine
' reads its level from one or two code characters, depending on CAT_MUNICIPIO.
Imports SULibrary

Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

#Region "Objetos"

#End Region

#Region "Variáveis Globais"

#End Region

    ''' <summary>
    ''' Totals the group at level two, keyed on the first two characters of locCategoriaPrincipal
    ''' plus the organ, unit, function, program, subprogram and project codes.
    ''' </summary>
    Private Sub funTotalizaNivel2()

        'totaliza nivel pai                 
        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        ' Cleared on every call, so a bookmark from an earlier group is never restored by mistake;
        ' it only gets a value when rows remain.
        locChavePrev = ""

        ' At EOF nothing is summed, so the totals stay zero and only the code and description are
        ' written.
        If Not snpValores.EOF Then

            ' Saved so the cursor can return to the first row of the group after the loop has
            ' walked past it.
            locChavePrev = snpValores.Bookmark

            ' The loop runs while every key matches and stops at the first row that differs. So
            ' only the contiguous run from the current row is counted, and a matching row after a
            ' mismatch is skipped. Concatenation binds tighter than <>, so locProjetoAtividade is
            ' compared with the three codes joined. For "31", a row needs Nivel1 = 3 and Nivel2 =
            ' 1.
            While Not (snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                locOrgao <> snpValores("cdOrgao").Value Or
                locUnidade <> snpValores("cdUnidade").Value Or
                locFuncao <> snpValores("cdFuncao").Value Or
                locPrograma <> snpValores("cdPrograma").Value Or
                locSubprograma <> snpValores("cdSubprograma").Value Or
                locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value)

                ' Null amounts count as zero, so a missing value never breaks the running sum.
                locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()

                ' Checked after MoveNext because the loop condition reads fields, which cannot be
                ' read at EOF.
                If snpValores.EOF Then Exit While
            End While

            ' Puts the cursor back on the group's first row, so the caller's position is unchanged
            ' by the summing.
            snpValores.Bookmark = locChavePrev
        End If

        ' The mask has 15 characters, which matches the field width of 15 starting at column 1.
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

        ' A missing description prints fallback text in its place; otherwise at most 40 characters
        ' go in at column 17, so the text fits its field.
        If IsNull(snpCategoria("dsCategoria").Value) Then
            supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
            Exit Sub
        Else
            supMontaLinha(locLinha, Mid(snpCategoria("dsCategoria").Value, 1, 40), 40, "E", 17)
        End If

    End Sub

    ''' <summary>
    ''' Totals the group at level three. The CAT_MUNICIPIO branches differ in how many code
    ''' characters form the third level and in the width of the printed code.
    ''' </summary>
    Private Sub funTotalizaNivel3()

        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locChavePrev = ""

        ' When CAT_MUNICIPIO is nonzero, level three is the single third character and the code
        ' uses a 13-character mask; otherwise it is characters 3–4 and the 15-character mask.
        If CAT_MUNICIPIO <> 0 Then

            If Not snpValores.EOF Then

                locChavePrev = snpValores.Bookmark

                ' With locCategoriaPrincipal "3190", this branch requires Nivel3 = Val("9") = 9.
                While Not (snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                    snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                    snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 1)) Or
                    locOrgao <> snpValores("cdOrgao").Value Or
                    locUnidade <> snpValores("cdUnidade").Value Or
                    locFuncao <> snpValores("cdFuncao").Value Or
                    locPrograma <> snpValores("cdPrograma").Value Or
                    locSubprograma <> snpValores("cdSubprograma").Value Or
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value)

                    locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                    locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                    locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                    locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit While
                End While

                snpValores.Bookmark = locChavePrev
            End If

            ' Mask and width are both 13 here, while the description still starts at column 17.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoriaPrincipal, "&&&&.&&.&&.&&", 0, 0), 13, "E", 1)

            If IsNull(snpCategoria("dsCategoria").Value) Then
                supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
                Exit Sub
            Else
                supMontaLinha(locLinha, Mid(snpCategoria("dsCategoria").Value, 1, 40), 40, "E", 17)
            End If


        Else

            If Not snpValores.EOF Then

                locChavePrev = snpValores.Bookmark

                ' With "3190", this branch requires Nivel3 = Val("90") = 90, so the two branches
                ' group rows differently for the same code.
                While Not (snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                    snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                    snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                    locOrgao <> snpValores("cdOrgao").Value Or
                    locUnidade <> snpValores("cdUnidade").Value Or
                    locFuncao <> snpValores("cdFuncao").Value Or
                    locPrograma <> snpValores("cdPrograma").Value Or
                    locSubprograma <> snpValores("cdSubprograma").Value Or
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value)

                    locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                    locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                    locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                    locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit While
                End While

                ' Restored for the same reason as in the other branch, keeping the caller's row
                ' fixed.
                snpValores.Bookmark = locChavePrev
            End If

            ' Same 15-character layout as levels two and four.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

            If IsNull(snpCategoria("dsCategoria").Value) Then
                supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
                Exit Sub
            Else
                supMontaLinha(locLinha, Mid(snpCategoria("dsCategoria").Value, 1, 40), 40, "E", 17)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Totals the group at level four, adding characters 5–6 as Nivel4 on top of the two-character
    ''' level three.
    ''' </summary>
    Private Sub funTotalizaNivel4()

        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locChavePrev = ""

        If Not snpValores.EOF Then

            locChavePrev = snpValores.Bookmark

            ' For "319011", the row needs Nivel1 = 3, Nivel2 = 1, Nivel3 = 90 and Nivel4 = 11,
            ' plus the same organizational and program codes.
            While Not (snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                snpValores("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                snpValores("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                snpValores("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or
                locOrgao <> snpValores("cdOrgao").Value Or
                locUnidade <> snpValores("cdUnidade").Value Or
                locFuncao <> snpValores("cdFuncao").Value Or
                locPrograma <> snpValores("cdPrograma").Value Or
                locSubprograma <> snpValores("cdSubprograma").Value Or
                locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value)

                locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()

                ' Stops before the condition reads fields past the last row.
                If snpValores.EOF Then Exit While
            End While

            ' Returns the cursor to the group's first row after the group's rows have been summed.
            snpValores.Bookmark = locChavePrev
        End If

        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

        ' The Exit Sub is the last step of the routine, so it skips nothing; the totals have
        ' already been computed either way.
        If IsNull(snpCategoria("dsCategoria").Value) Then
            supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
            Exit Sub
        Else
            supMontaLinha(locLinha, Mid(snpCategoria("dsCategoria").Value, 1, 40), 40, "E", 17)
        End If

    End Sub

End Class
